using Autodesk.Revit.UI;
using BELSALIX_ent.Bibliotheque;
using Belsalix;
using System;
using System.IO;
using System.Xml.Serialization;

namespace VALRATIA.Snap
{
    /// <summary>
    /// Singleton gérant la bibliothèque des snaps chargée depuis un fichier XML.
    /// </summary>
    public class S_BibSnaps
    {
        /// <summary>
        /// The path is fixed when the class is first used, and the file is read only once, on first
        /// access to Instance.
        /// </summary>
        private static string paramFilePath = Constante.CheminBase + @"\Snap.nsr"; // Chemin du fichier XML contenant les snaps
        private static volatile S_BibSnaps instance; // Instance statique pour le pattern Singleton
        private static object syncRoot = new object(); // Objet de synchronisation pour thread safety

        /// <summary>
        /// Base de données des snaps chargée depuis le fichier XML.
        /// </summary>
        public bd_snap bd_FamilySnaps { get; set; }

        /// <summary>
        /// Constructeur privé pour le Singleton.
        /// Charge la base de données des snaps au démarrage.
        /// </summary>
        private S_BibSnaps()
        {
            bd_FamilySnaps = ChargerSnap(paramFilePath);
        }

        /// <summary>
        /// Propriété statique pour accéder à l'instance unique du singleton S_BibSnaps.
        /// </summary>
        public static S_BibSnaps Instance
        {
            get
            {
                if (instance == null)
                {
                    lock (syncRoot)
                    {
                        // The second null check inside the lock stops two threads from both
                        // loading the file. volatile makes the published instance visible to
                        // readers outside the lock.
                        if (instance == null)
                            instance = new S_BibSnaps();
                    }
                }
                return instance;
            }
        }

        /// <summary>
        /// Charge la liste des snaps à partir d'un fichier XML spécifié.
        /// </summary>
        /// <param name="filePath">Chemin du fichier XML.</param>
        /// <returns>Objet bd_snap contenant les snaps désérialisés.</returns>
        private bd_snap ChargerSnap(string filePath)
        {
            bd_snap FamilySnaps;

            try
            {
                using (FileStream file = new FileStream(filePath, FileMode.Open, FileAccess.Read))
                {
                    XmlSerializer serializer = new XmlSerializer(typeof(bd_snap));
                    FamilySnaps = (bd_snap)serializer.Deserialize(file);
                }
            }
            catch (Exception ex)
            {
                // Gestion des exceptions internes pour un meilleur debug
                if (ex.InnerException != null)
                {
                    // An XmlSerializer failure usually hides the real cause in InnerException,
                    // which is why both messages are shown.
                    TaskDialog.Show("Erreur ChargerSnap InnerException", ex.InnerException.Message + "\n" + ex.InnerException.StackTrace);
                }
                TaskDialog.Show("Erreur ChargerSnap", ex.Message + "\n" + ex.StackTrace);
                // Because the exception is rethrown, Instance stays null and the next access
                // retries the load. "throw ex" resets the stack trace, which is why the message
                // includes it.
                throw ex;
            }

            return FamilySnaps;
        }
    }
}
