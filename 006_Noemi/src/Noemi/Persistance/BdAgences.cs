/*
 * Loads and saves the agency list as XML and derives from it a lookup from department to agency
 * name. ChargerAgences picks the file under Constante.CheminBase, and lireAgences deserializes it.
 * getDicoAgence flattens each agency's department list into a dictionary. Agence also writes the
 * chosen agency to registry parameters through S_WinReg and reads its name back.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.Serialization;
using Noemi.Utilitaires;

namespace Noemi.Persistance
{
    [XmlRoot("agences")]
    public class bd_agences2
    {
        [XmlArray("listAgence")]
        [XmlArrayItem("agence")]
        public List<Agence> listAgence;
            
        /// <summary>
        /// Each department maps to the name of the first agency that lists it. A department listed
        /// twice makes Dictionary.Add throw; the error is shown and pushed through NoemiError, the
        /// loop goes on, and the earlier mapping is kept. A null listAgence or departementsAgence
        /// throws outside the try.
        /// </summary>
        public Dictionary<string, string> getDicoAgence()
        {
            Dictionary<string, string> dicoAgence = new Dictionary<string, string>();
            foreach (var item in listAgence)
            {
                foreach (string nameDepartement in item.departementsAgence)
                {
                    try
                    {
                        dicoAgence.Add(nameDepartement, item.nom);
                    }
                    catch (Exception ex)
                    {
                        NoemiError borrower = new NoemiError(ex, nameDepartement, "bd_agences2.getDicoAgence()");
                        borrower.ShowError();
                        borrower.PushError();
                    }
                }
            }
            return dicoAgence;
        }

        public static bd_agences2 lireAgences(string filePath)
        {
            try
            {
                bd_agences2 uneBdAgence;
                // Read errors, such as a missing file or malformed XML, reach the caller as
                // exceptions.
                XmlSerializer xser = new XmlSerializer(typeof(bd_agences2));
                using (StreamReader sr = new StreamReader(filePath))
                {
                    uneBdAgence = (bd_agences2)xser.Deserialize(sr);
                }
                return uneBdAgence;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        public static void ecrireAgences(string filePath, bd_agences2 bdAgences)
        {
            try
            {
                XmlSerializer xser = new XmlSerializer(typeof(bd_agences2));
                // StreamWriter replaces any existing file at filePath.
                using (StreamWriter sw = new StreamWriter(filePath))
                {
                    xser.Serialize(sw, bdAgences);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        public static bd_agences2 ChargerAgences()
        {
            string filePathAgence;
            // The société constant selects between two files; any value other than "EE" gives the
            // second file.
            if (Constante.societe == "EE")
            {
                filePathAgence = Constante.CheminBase + "\\agences-EE.xml";
            }
            else
            {
                filePathAgence = Constante.CheminBase + "\\agences-MILLS.xml";
            }

            // Checked after the société choice, so when CurrentIsBR() is true the BR file is used
            // whatever the société.
            if (Culture.CurrentIsBR())
            {
                filePathAgence = Constante.CheminBase + "\\agences-BR.xml";
            }

            try
            {
                bd_agences2 bdAgences = bd_agences2.lireAgences(filePathAgence);
                return bdAgences;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }

    public class Agence
    {
        [XmlElement("nom")]
        public string nom { get; set; }

        [XmlElement("adresse")]
        public string adresse { get; set; }

        [XmlElement("ville")]
        public string ville { get; set; }

        [XmlElement("tel")]
        public string tel { get; set; }

        [XmlElement("fax")]
        public string fax { get; set; }

        [XmlArray("departementsAgence")]
        [XmlArrayItem("dep")]
        public List<string> departementsAgence { get; set; }

        /// <summary>
        /// Stores the name, address, town and phone under four registry keys. The town goes under
        /// "Adresse2", and the fax is not stored. A failure is reported, not thrown.
        /// </summary>
        public void EnregistrerAgenceReg()
        {
            S_WinReg S_reg = S_WinReg.Instance;
            try
            {
                S_reg.setParamReg("Agence", this.nom);
                S_reg.setParamReg("Adresse1", this.adresse);
                S_reg.setParamReg("Adresse2", this.ville);
                S_reg.setParamReg("Telephone", this.tel);
            }
            catch (Exception ex)
            {
                NoemiError borrower = new NoemiError(ex, "\nNoemi.bd_agences2.EnregistrerAgenceReg()");
                borrower.ShowError();
                borrower.PushError();
            }

        }

        /// <summary>
        /// Returns the stored agency name, or null after reporting the error if the registry read
        /// throws.
        /// </summary>
        public static String getNomAgenceReg()
        {
            S_WinReg S_reg = S_WinReg.Instance;
            String agence;
            try
            {
                agence = S_reg.getParamReg("Agence");
                return agence;
            }
            catch (Exception ex)
            {
                NoemiError borrower = new NoemiError(ex, "\nNoemi.bd_agences2.ChargerAgenceReg()");
                borrower.ShowError();
                borrower.PushError();
            }
            return null;
        }
    }
}
