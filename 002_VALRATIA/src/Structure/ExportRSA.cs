using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Structure;
using Autodesk.Revit.UI;
using Noemi;
using VALRATIA.Snap;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;

namespace VALRATIA.Structure
{
    /// <summary>
    /// Collects reference points of family instances whose names are in the Structure.csv table,
    /// then writes them out as CSV.
    /// </summary>
    public class ExportRSA
    {
        private readonly bd_Structure bdStructure;

        /// <summary>
        /// Contains your elements (beams).
        /// </summary>
        public List<PointsStrDTO> PointsStr = new List<PointsStrDTO>();
        public ExportRSA()
        {
            // First access loads Structure.csv, and a load error is rethrown here.
            this.bdStructure = S_BibStructure.Instance.bdStructure;
        }

        /// <summary>
        /// Initialisation de l'exportation vers Robot Structural Analysis.
        /// </summary>
        public void InitRSA()
        {
            CopierBibRsa();
        }

        /// <summary>
        /// Copie les nouveaux objets dans la librairie de Robot Structural Analysis.
        /// </summary>
        void CopierBibRsa()
        {
            // Copies every file of the source folder into the CfgUsr folder of each matching
            // install, overwriting existing files. Errors are swallowed, and the first error stops
            // copying to the remaining folders.
            try
            {
                // Source folder for rsa configuration
                string rsaSourceFolder = Constante.CheminBase + "\\RSA_NOEMI\\usr\\";

                // Get all folders Robot Structural Analysis from AppData
                var directory = new DirectoryInfo(Environment.GetEnvironmentVariable("APPDATA") + "\\Autodesk");
                // Setting the search option to search only the top directory
                DirectoryInfo[] listDirs = directory.GetDirectories("Robot Structural Analysis Professional *", SearchOption.TopDirectoryOnly);
                foreach (DirectoryInfo dir in listDirs)
                {
                    string destFileRsa = dir.FullName + @"\CfgUsr\";

                    // Copy all files from sourceFolder to client destination folder (override the existing)
                    DirectoryInfo dirRsaSource = new DirectoryInfo(rsaSourceFolder);
                    foreach (var file in dirRsaSource.EnumerateFiles())
                    {
                        System.IO.File.Copy(file.FullName, Path.Combine(destFileRsa, file.Name), true);
                    }

                }
            }
            catch { }
        }

        /// <summary>
        /// Export des elements vers Robot Structural Analysis.
        /// </summary>
        /// <param name="elements">The elements.</param>
        /// <param name="document">The document to find the elements into.</param>
        /// <exception cref="System.ArgumentNullException">
        /// elements
        /// or
        /// document
        /// </exception>
        public void ListerBarres(IEnumerable<Element> elements, Document document)
        {
            if (elements == null) { throw new ArgumentNullException("elements"); }
            if (document == null) { throw new ArgumentNullException("document"); }

            List<FamilyInstance> familyInstances = ExportUtils.getFamilys(elements, document);

            this.BuildList(document, familyInstances);
        }

        /// <summary>
        /// Builds the linear families list.
        /// </summary>
        /// <param name="document">The document where the elements are.</param>
        /// <param name="elements">The elements to be converted.</param>
        /// <exception cref="System.ArgumentNullException">
        /// document
        /// or
        /// elements
        /// </exception>
        private void BuildList(Document document, IEnumerable<Element> elements)
        {
            if (document == null) { throw new ArgumentNullException("document"); }
            if (elements == null) { throw new ArgumentNullException("elements"); }

            // Instances found in the table become bars, and their subcomponents are not visited.
            // Other instances are searched through their nested subcomponents recursively.
            // Elements that are not family instances are skipped.
            foreach (Element elem in elements)
            {
                var instance = elem as FamilyInstance;
                if (instance == null) { continue; }

                if (this.IsStr(instance))
                {
                    this.ToBarres(instance);
                    continue;
                }

                IEnumerable<Element> selection = from r in instance.GetSubComponentIds()
                                                 select document.GetElement(r);

                BuildList(document, selection);
            }
        }

        /// <summary>
        /// Determines whether the specified instance is str.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <returns></returns>
        private bool IsStr(FamilyInstance instance)
        {
            // Lookup uses the upper-cased instance name, so table keys must be upper case to
            // match.
            return this.bdStructure.DicoPointsStr.ContainsKey(instance.Name.ToUpper());
        }

        /// <summary>
        /// To barres.
        /// </summary>
        /// <param name="instance">The instance.</param>
        private void ToBarres(FamilyInstance instance)
        {
            string instanceName = instance.Name.ToUpper();
            if (this.bdStructure.DicoPointsStr.ContainsKey(instanceName))
            {
                this.PointsStr.Add(this.bdStructure.DicoPointsStr[instanceName].GetPointsLocation(instance));
            }
        }
        /// <summary>
        /// Ecrire fichier csv pour excel
        /// </summary>
        /// <param name="path">The fichier path.</param>
        public void EcrireCSV(string path)
        {
            // Invariant culture keeps '.' as the decimal point, so it never collides with the ','
            // separator.
            CultureInfo culture = CultureInfo.InvariantCulture;
            try
            {
                using (var file = new StreamWriter(path))
                {
                    foreach (PointsStrDTO pts in this.PointsStr)
                    {
                        // Each line holds id, Nom, then X,Y,Z per point at four decimals, e.g.
                        // "123,B1,0.0000,2.5000,3.0000". An existing file is overwritten.
                        string ligne = pts.id +"," + pts.Nom;
                        foreach (XYZ xYZ in pts.ListPoints)
                        {                            
                            ligne = ligne +"," + xYZ.X.ToString("F4", culture) + "," + xYZ.Y.ToString("F4", culture) + "," + xYZ.Z.ToString("F4", culture);
                        }
                        file.WriteLine(ligne);
                    }
                }

            }
            catch (Exception ex)
            {
                // Errors are shown to the user, then rethrown to the caller.
                if (ex.InnerException != null)
                {
                    TaskDialog.Show("Erreur EcrireCSV InnerException", ex.InnerException.Message + "\n" + ex.InnerException.StackTrace);
                }
                TaskDialog.Show("Erreur EcrireCSV", ex.Message + "\n" + ex.StackTrace);
                throw ex;
            }
        }

    }
}
