using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.Serialization;

namespace Noemi.Metier.Calcul
{
    /// <summary>
    /// Holds three beam catalogues: the standard one, the user one, and a merged list used for
    /// selection.
    /// </summary>
    public class GestionPoutrelle
    {
        public BibPoutrelle bibPoutrelleDef { get; private set; }
        public BibPoutrelle bibPoutrelleUser { get; private set; }
        public BibPoutrelle bibPoutrelleAll { get; private set; }

        private bool bibPoutrelleUserIllisible;


        public GestionPoutrelle(string nomBibPoutrelleDef)
        {
            // The standard catalogue is read from the install folder; lireBibPoutrelle returns an
            // empty catalogue if reading fails, so a missing file gives an empty list rather than
            // an error.
            this.bibPoutrelleDef = BibPoutrelle.lireBibPoutrelle(Constante.CheminBase + @"\Calcul\" + nomBibPoutrelleDef);

            try
            {
                string cheminBiblioUser = Constante.noemiAppDataPath + @"\user_BibPoutrelle.xml";
                // The user catalogue is only loaded when the file exists and one of the two domain
                // checks passes; otherwise it starts empty.
                if (System.IO.File.Exists(cheminBiblioUser) && (Noemi.Utilitaires.ToolBox.isELMERODomain() || Noemi.Utilitaires.ToolBox.isSOLTADEXDomain()))
                {
                    XmlSerializer xs = new XmlSerializer(typeof(BibPoutrelle));
                    using (StreamReader sr = new StreamReader(cheminBiblioUser))
                    {
                        this.bibPoutrelleUser = (BibPoutrelle)xs.Deserialize(sr);
                    }
                }
                else
                    this.bibPoutrelleUser = new BibPoutrelle();
            }
            catch
            {
                // Any failure while loading, including in the domain checks, falls back to an
                // empty user catalogue so construction still succeeds; the existing file is then
                // not overwritten by ecrireBibPoutrelleUser.
                this.bibPoutrelleUser = new BibPoutrelle();
                this.bibPoutrelleUserIllisible = true;
            }

            // The merged list holds the same TypePoutrelle references as the two source lists, so
            // add, remove and clear must touch both lists to keep them in step.
            bibPoutrelleAll = new BibPoutrelle();
            bibPoutrelleAll.listPoutrelle.AddRange(bibPoutrelleDef.listPoutrelle);
            bibPoutrelleAll.listPoutrelle.AddRange(bibPoutrelleUser.listPoutrelle);
        }

        //////////////////// Fonctions pour modifier ou non la bibliothèque d'utilisateur ////////////////////

        public void ecrireBibPoutrelleUser()
        {
            // Writes only the user catalogue; standard entries are never saved to this file.
            if (this.bibPoutrelleUserIllisible)
                throw new IOException("Le fichier " + BibPoutrelle.nomBibPoutrelleUser + " n'a pas pu être lu ; il n'est pas écrasé.");
            BibPoutrelle.ecrireBibPoutrelle(Constante.noemiAppDataPath + @"\user_BibPoutrelle.xml", bibPoutrelleUser);
        }

        /// <summary>
        /// Adds to both lists in memory; nothing is written until ecrireBibPoutrelleUser is called.
        /// </summary>
        public void addPoutrelleUser(TypePoutrelle p)
        {
            this.bibPoutrelleAll.listPoutrelle.Add(p);
            this.bibPoutrelleUser.listPoutrelle.Add(p);
        }

        /// <summary>
        /// List.Remove drops only the first matching entry, so a type added twice needs two calls.
        /// </summary>
        public void rmPoutrelleUser(TypePoutrelle p)
        {
            this.bibPoutrelleAll.listPoutrelle.Remove(p);
            this.bibPoutrelleUser.listPoutrelle.Remove(p);
        }

        /// <summary>
        /// Each user entry is removed from the merged list before the user list is cleared;
        /// clearing first would leave nothing to remove.
        /// </summary>
        public void clearPoutrelleUser()
        {
            foreach (TypePoutrelle p in this.bibPoutrelleUser.listPoutrelle)
                this.bibPoutrelleAll.listPoutrelle.Remove(p);

            this.bibPoutrelleUser.listPoutrelle.Clear();
        }
    }

    [XmlRoot]
    public class BibPoutrelle
    {
        /// <summary>
        /// Same file name that GestionPoutrelle builds by hand into its own path.
        /// </summary>
        public const string nomBibPoutrelleUser = "user_BibPoutrelle.xml";
        public List<TypePoutrelle> listPoutrelle;

        /// <summary>
        /// Constructeur d'objets BibPoutrelle
        /// </summary>
        public BibPoutrelle()
        {
            this.listPoutrelle = new List<TypePoutrelle>();
        }

        /// <summary>
        /// Lit une bibothèque de poutrelles depuis un fichier xml de sérialisation
        /// </summary>
        /// <param name="filePath">Le chemin du fichier xml de sérialisation</param>
        /// <returns>La BibPoutrelle deserialisée</returns>
        public static BibPoutrelle lireBibPoutrelle(string filePath)
        {
            // Any read or parse error yields an empty catalogue instead of an exception, so
            // callers cannot tell a missing file from an empty one.
            try
            {
                XmlSerializer xs = new XmlSerializer(typeof(BibPoutrelle));
                using (StreamReader sw = new StreamReader(filePath))
                {
                    return (BibPoutrelle)xs.Deserialize(sw);
                }
            }
            catch (Exception)
            {
                return new BibPoutrelle();
            }
        }

        public static void ecrireBibPoutrelle(string filePath, BibPoutrelle bibPoutrelle)
        {
            try
            {
                XmlSerializer xs = new XmlSerializer(typeof(BibPoutrelle));
                using (StreamWriter sw = new StreamWriter(filePath))
                {
                    xs.Serialize(sw, bibPoutrelle);
                }
            }
            catch (Exception e)
            {
                // Write errors are passed back to the caller, unlike reading, which falls back
                // silently.
                throw e;
            }
        }
    }

    [XmlRoot]
    public class BibTour
    {
        /// <summary>
        /// Left null by the constructor; it is only filled by deserialisation.
        /// </summary>
        public List<TypeTour> listTour;

        /// <summary>
        /// Constructeur d'objets BibTour
        /// </summary>
        public BibTour()
        {
        }

        /// <summary>
		/// Lit une bibothèque de tours depuis un fichier xml de sérialisation
		/// </summary>
        /// <param name="filePath">Le chemin du fichier xml de sérialisation</param>
        /// <returns>La BibTour deserialisée</returns>
        public static BibTour lireBibTour(string filePath)
        {
            // Unlike lireBibPoutrelle, read errors are passed back to the caller.
            try
            {
                XmlSerializer xs = new XmlSerializer(typeof(BibTour));
                using (StreamReader sw = new StreamReader(filePath))
                {
                    return (BibTour)xs.Deserialize(sw);
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>
		/// Ecrit une bibliothèque de tours depuis un fichier xml de sérialisation
		/// </summary>
		/// <param name="filePath">Le chemin du fichier xml de sérialisation</param>
		/// <param name="bibTour">La BibTour à écrire</param>
        public static void ecrireBibTour(string filePath, BibTour bibTour)
        {
            try
            {
                XmlSerializer xs = new XmlSerializer(typeof(BibTour));
                using (StreamWriter sw = new StreamWriter(filePath))
                {
                    xs.Serialize(sw, bibTour);
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }
    }
}
