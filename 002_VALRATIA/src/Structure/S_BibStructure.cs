/*
 * Loads a table of structural family names and their snap points from Structure.csv under the base
 * path, and exposes it as bdStructure. The first read of Instance builds the object under a lock
 * using double-checked locking, so concurrent first calls construct it only once. Each CSV line
 * adds one point to the family named in its first column.
 */
using System;
using System.IO;
using Autodesk.Revit.UI;
using Noemi;

namespace VALRATIA.Structure
{
    public class S_BibStructure
    {
        private static volatile S_BibStructure instance;
        private static object syncRoot = new Object();

        private static string paramFilePath = Constante.CheminBase + "\\Structure.csv";

        public bd_Structure bdStructure { get; set; }

        // a private constructor used within our singelton
        private S_BibStructure()
        {
            bdStructure = ChargerStructure(paramFilePath);
        }

        public static S_BibStructure Instance
        {
            get
            {
                if (instance == null)
                {
                    lock (syncRoot)
                    {
                        if (instance == null)
                        {
                            instance = new S_BibStructure();
                        }
                    }
                }

                return instance;
            }
        }

        /// <summary>
        /// Each line is split on ';'. Field 0 is the family name, used as the key exactly as
        /// written. Fields 1 to 3 are the x, y, z strings of a "str" snap. Lines for the same
        /// family are grouped in file order, so "B;0;0;0" then "B;1;0;0" give one entry B with two
        /// snaps. On any error, including a line with fewer than four fields, a dialog shows the
        /// line counter and the exception is rethrown. Instance then throws, and the next access
        /// tries the load again.
        /// </summary>
        private bd_Structure ChargerStructure(string filePath)
        {
            int cptLigne = 0;
            bd_Structure bdStructure = new bd_Structure();

            try
            {
                using (StreamReader sr = new StreamReader(filePath))
                {
                    while (!sr.EndOfStream)
                    {
                        cptLigne++;
                        var fields = sr.ReadLine().Split(';');

                        string nomFam = fields[0];

                        Snap.Snap snap = new Snap.Snap("str", fields[1], fields[2], fields[3]);

                        if (!bdStructure.DicoPointsStr.ContainsKey(nomFam))
                        {
                            bdStructure.DicoPointsStr.Add(nomFam, new PointsStr(nomFam));
                        }
                        bdStructure.DicoPointsStr[nomFam].ListSnaps.Add(snap);

                    }
                }
            }
            catch (Exception ex)
            {
                if (ex.InnerException != null)
                {
                    TaskDialog.Show("Erreur ChargerStructure InnerException",
                        String.Format("{0}\nLigne :{1}\n{2}", ex.InnerException.Message, cptLigne, ex.InnerException.StackTrace));
                }
                TaskDialog.Show("Erreur ChargerStructure", String.Format("{0}\nLigne :{1}\n{2}", ex.Message, cptLigne, ex.StackTrace));
                throw ex;
            }
            return bdStructure;
        }

    }
}
