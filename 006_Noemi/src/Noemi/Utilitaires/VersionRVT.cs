/*
 * Describes the Revit installs a plug-in can go into. Version years 2019 to 2026 are listed as
 * known, and a year counts as installed when its folder exists under Program Files. Paths are
 * built from Constante.appDataPath for the add-in folder, the user data folder, Revit.ini and
 * KeyboardShortcuts.xml. The base constructor calls remplirListeVersion and then
 * checkNbVersionInstalle, so both overrides run before this class's own constructor body.
 */
using System.IO;

namespace Noemi.Utilitaires
{
    public class VersionRVT : VersionLogiciel
    {
        #region variables
        /// <summary>
        /// The trailing space is needed because the year is appended directly, as in "Revit 2024".
        /// Field initializers run before the base constructor, so this value is already set when
        /// the base constructor calls checkNbVersionInstalle.
        /// </summary>
        private string path = @"C:\Program Files\Autodesk\Revit ";
        public string NoemiFileKeyboardShortcutsPath = Constante.CheminBase + @"\RVT_NOEMI\KeyboardShortcuts.xml";
        #endregion

        #region Constructeurs

        public VersionRVT()
        {
        }

        #endregion
        #region Méthodes

        protected override void remplirListeVersion()
        {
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
            foreach (string VersionCourante in ListeVersion)
            {
                // For example, 2024 is kept only if the folder "C:\Program Files\Autodesk\Revit
                // 2024" exists.
                if (Directory.Exists(path + VersionCourante))
                {
                    ListeVersionUtilisateur.Add(VersionCourante);
                }
            }
        }

        /// <summary>
        /// The add-in folder of that version under the user's Revit Addins folder.
        /// </summary>
        public override string getPathFileInstallPlugin(string versionCible)
        {
            // For "2024" this gives appDataPath\Autodesk\Revit\Addins\2024. isPluginsInstall
            // treats the plug-in as present when this path exists as a file or a folder.
            return Constante.appDataPath + @"\Autodesk\Revit\Addins\" + versionCible;
        }

        /// <summary>
        /// The user's data folder of that Revit version (Revit.ini, KeyboardShortcuts.xml).
        /// </summary>
        public string getPathFileData(string versionCible)
        {
            return Constante.appDataPath + @"\Autodesk\Revit\Autodesk Revit " + versionCible;
        }

        public string getPathFileIni(string versionCible)
        {
            return getPathFileData(versionCible) + @"\Revit.ini";
        }

        public string getPathFileKeyboardShortcuts(string versionCible)
        {
            return getPathFileData(versionCible) + @"\KeyboardShortcuts.xml";
        }

        #endregion
    }
}
