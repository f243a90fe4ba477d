/*
 * Lists the candidate yearly versions of a desktop application and keeps those whose install
 * folder exists under a fixed Program Files prefix. It then points each plugin install at a loader
 * script in the per-user application data folder.
 */
using System.IO;

namespace Noemi.Utilitaires
{
    public class VersionSKP : VersionLogiciel
    {
        #region variables
        private string path = @"C:\Program Files\SketchUp\SketchUp ";
        #endregion

        #region Constructeurs

        public VersionSKP()
        {
        }

        #endregion
        #region Méthodes

        protected override void remplirListeVersion()
        {
            ListeVersion.Add("2017");
            ListeVersion.Add("2018");
            ListeVersion.Add("2019");
            ListeVersion.Add("2020");
            ListeVersion.Add("2021");
            ListeVersion.Add("2022");
            ListeVersion.Add("2023");
            ListeVersion.Add("2024");
            ListeVersion.Add("2025");
            ListeVersion.Add("2026");
        }

        protected override void checkNbVersionInstalle()
        {
            // Depends on ListeVersion having been filled by remplirListeVersion; the folder
            // checked is the prefix followed by the year, such as "2021".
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
            // The target is per user: Constante.appDataPath, then the version folder and its
            // Plugins folder, then the loader file name, which getSkpLoaderFileName picks from
            // Constante.societe.
            return Constante.appDataPath + @"\SketchUp\SketchUp " + versionCible + @"\SketchUp\Plugins\" + getSkpLoaderFileName();
        }

        public static string getSkpLoaderFileName()
        {
            if (Constante.societe == "EE")
            {
                return @"Elmero_Tool_Loader.rb"; 
            }
            else
            {
                return @"MILLS_Tool_Loader.rb";
            }
        }
        #endregion
    }
}
