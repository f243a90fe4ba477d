/*
 * Computes a shoring price from tariffs serialized to XML. Rental, assembly and dismantling are
 * each calculated by a separate call that stores its own part, and prixTot sums whatever those
 * calls last stored, which is zero before any call. Tariffs come from a per-user file in the app
 * data folder when it exists, otherwise from the default file under the base path. A missing or
 * unreadable file gives a Prix with every tariff at zero.
 */
using System;
using System.IO;
using System.Xml.Serialization;

namespace Noemi.Metier.Calcul
{
    [XmlRoot("calculPrixEtaiement")]
    public class Prix
    {
        public const string nomBddPrixDef = "Tarif_calcule.xml";
        public const string nomBddPrixUser = "user_Tarif_calcule.xml";

        /// <summary>
        /// Minimum rental charge, which calculLoc applies to the rental total.
        /// </summary>
        public const double minFact = 150;
        /// <summary>
        /// Number of days each ratLoc rate covers; the rates are divided by it to get a daily
        /// price.
        /// </summary>
        public const int minJoure = 30;

        #region Tarif Use
        [XmlElement("ratLocMat")]
        public double ratLocMat;
        [XmlElement("ratLocP1")]
        public double ratLocP1;
        [XmlElement("ratLocM20")]
        public double ratLocM20;
        [XmlElement("tarifMontDem")]
        public double tarifMontDem;
        [XmlElement("nbTonneMatMont")]
        public double nbTonneMatMont;
        [XmlElement("nbTonneMatDem")]
        public double nbTonneMatDem;
        [XmlElement("nbPSMont")]
        public double nbPSMont;
        [XmlElement("nbPSDem")]
        public double nbPSDem;
        [XmlElement("nbPPMont")]
        public double nbPPMont;
        [XmlElement("nbPPDem")]
        public double nbPPDem;
        [XmlElement("majorationColisage")]
        public double majorationColisage;
        #endregion


        private double prixLoc;
        public double PrixLoc { get { return this.prixLoc; } }
        private double prixMontMat;
        public double PrixMontMat { get { return this.prixMontMat; } }
        private double prixDem;
        public double PrixDem { get { return this.prixDem; } }
        public double prixTot { get { return this.prixLoc + this.prixMontMat + this.prixDem; } }

        public Prix()
        {
            this.prixLoc = 0;
            this.prixMontMat = 0;
            this.prixDem = 0;
        }

        public void calculLoc(double tMat, double lP1, double lM20, int nbJoure)
        {
            // Example: ratLocMat 300, tMat 2, majorationColisage 0.1 and 10 days give (300 / 30) ×
            // 2.2 × 10 = 220.
            double locTour = (this.ratLocMat / Prix.minJoure) * this.majorerMat(tMat) * nbJoure;
            double locP1 = (this.ratLocP1 / Prix.minJoure) * lP1 * nbJoure;
            double locM20 = (this.ratLocM20 / Prix.minJoure) * lM20 * nbJoure;
            double totalLoc = locTour + locP1 + locM20;
            // The rental is floored at minFact, so a computed total of 120 is billed as 150.
            if (totalLoc < Prix.minFact)
            {
                this.prixLoc = Prix.minFact;
                return;
            }
            this.prixLoc = totalLoc;
        }

        public void calculMont(double tMat, int nbPS, int nbPP)
        {
            double tarifMissionTMat = tMat * this.nbTonneMatMont * this.tarifMontDem;
            // nbPS is an int divided by a double, so the division is fractional: 3 pieces with
            // nbPSMont 2 count as 1.5 missions. A zero nbPSMont gives infinity or NaN instead of
            // an exception.
            double tarifMissionPS = nbPS / this.nbPSMont * this.tarifMontDem;
            double tarifMissionPP = nbPP / this.nbPPMont * this.tarifMontDem;
            this.prixMontMat = tarifMissionTMat + tarifMissionPS + tarifMissionPP;
        }

        public void calculDem(double tMat, int nbPS, int nbPP)
        {
            // Uses the same formula as calculMont, with the dismantling tonnage and piece counts
            // and the shared tarifMontDem rate.
            double tarifMissionTMat = tMat * this.nbTonneMatDem * this.tarifMontDem;
            double tarifMissionPS = nbPS / this.nbPSDem * this.tarifMontDem;
            double tarifMissionPP = nbPP / this.nbPPDem * this.tarifMontDem;
            this.prixDem = tarifMissionTMat + tarifMissionPS + tarifMissionPP;
        }

        public double majorerMat(double tTour)
        {
            // Adds the packaging surcharge as a fraction of the tonnage: 2 t with 0.1 gives 2.2 t.
            return tTour + tTour * this.majorationColisage;
        }

        public Prix copier()
        {
            // Only the tariff fields are copied, so the copy's computed prices start at zero from
            // the constructor.
            Prix prixCopier = new Prix();
            prixCopier.majorationColisage = this.majorationColisage;
            prixCopier.ratLocMat = this.ratLocMat;
            prixCopier.ratLocP1 = this.ratLocP1;
            prixCopier.ratLocM20 = this.ratLocM20;
            prixCopier.tarifMontDem = this.tarifMontDem;
            prixCopier.nbTonneMatMont = this.nbTonneMatMont;
            prixCopier.nbTonneMatDem = this.nbTonneMatDem;
            prixCopier.nbPSMont = this.nbPSMont;
            prixCopier.nbPSDem = this.nbPSDem;
            prixCopier.nbPPMont = this.nbPPMont;
            prixCopier.nbPPDem = this.nbPPDem;
            return prixCopier;
        }



        #region load/write file
        public static Prix lirePrix(string filePath)
        {
            try
            {
                XmlSerializer serializer = new XmlSerializer(typeof(Prix));
                using (StreamReader reader = new StreamReader(filePath))
                {
                    return (Prix)serializer.Deserialize(reader);
                }
            }
            catch (Exception)
            {
                return new Prix();
            }
        }

        public static Prix lirePrixUser()
        {
            string pathDef = Constante.CheminBase + "\\" + Prix.nomBddPrixDef;
            string pathUser = Constante.noemiAppDataPath + "\\" + Prix.nomBddPrixUser;
            if (File.Exists(pathUser))
            {
                return lirePrix(pathUser);
            }
            else if (File.Exists(pathDef))
            {
                return lirePrix(pathDef);
            }
            return new Prix();
        }

        public static Prix lirePrixDef()
        {
            // Reads only the default file and ignores any user file.
            string pathDef = Constante.CheminBase + "\\" + Prix.nomBddPrixDef;
            if (File.Exists(pathDef))
            {
                return lirePrix(pathDef);
            }
            return new Prix();
        }

        public static void ecrirePrix(string filePath, Prix prix)
        {
            try
            {
                XmlSerializer serializer = new XmlSerializer(typeof(Prix));
                using (StreamWriter writer = new StreamWriter(filePath))
                {
                    serializer.Serialize(writer, prix);
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        public static void ecrirePrixUser(Prix prix)
        {
            // Always writes to the user path, so later lirePrixUser calls pick this file over the
            // default one.
            string pathUser = Constante.noemiAppDataPath + "\\" + Prix.nomBddPrixUser;
            ecrirePrix(pathUser, prix);
        }


        #endregion
    }
}
