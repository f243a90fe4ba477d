/*
 * Tallies joist lengths, counts and tonnages into public fields. A decompterPoutrelle overload
 * reads a CEP or a PRE, sums the Dimension of each joist that has a DPoutrelle, multiplies that by
 * how often the row repeats, and splits the length between mlP1 and mlM20 by type name. It also
 * stores the surface that mm2PP and mm2PS divide by, so those ratios depend on one of those calls
 * having run first. decompterTour works on its own, weighing piece counters into two tonnages.
 */
using System;
using System.Linq;

namespace Noemi.Metier.Calcul
{
    public class Decompte
    {
        /// <summary>
        /// Stays 0 until a decompterPoutrelle call copies it from the CEP or PRE.
        /// </summary>
        private double surface;        
        public double tonnageMat;
        public double tonnagePoutrelle;

        public double mlP1;
        public double mlM20;
        public double mlPP;
        public double mlPS;

        public int nbPP ;

        public int nbPS ;

        public double mm2PP { get { return mlPP / surface; } }

        public double mm2PS { get { return mlPS / surface; } }

        public double mlPoutrelleTotal { get { return mlPP + mlPS; } }

        public Decompte() { }

        public void decompterPoutrelle(CEP cep)
        {
            this.surface = cep.surface;

            // Number of times the secondary joist row repeats, used below in place of the width
            // count.
            int nbFile = cep.getNbFilePoutrelleS();
            
            double lengthPoutreP = 0;
            foreach (Poutrelle pp in cep.listPP)
            {
                if (pp.DPoutrelle != null)
                    lengthPoutreP += pp.DPoutrelle.Dimension;
            }
            // The primary row repeats once per gap between widths. With joists totalling 3.5 and 4
            // widths: mlPP = 3.5 × 3 = 10.5, and nbPP = joist count × 3.
            mlPP = lengthPoutreP * (cep.listWidth.Count - 1);
            nbPP = cep.listPP.Count * (cep.listWidth.Count - 1);

            double lengthPoutreS = 0;
            foreach (Poutrelle pp in cep.listPS)
            {
                if (pp.DPoutrelle != null)
                    lengthPoutreS += pp.DPoutrelle.Dimension;
            }
            mlPS = lengthPoutreS * nbFile;
            nbPS = cep.listPS.Count * nbFile;

            // Reset first because the lines below use +=, so a second call would otherwise add
            // onto the first result.
            mlP1 = 0;
            mlM20 = 0;
            // Only the exact name "PHAL P1" goes to mlP1; any other type goes to mlM20.
            if (cep.typePoutrellePrimaire.Nom == "PHAL P1")
                mlP1 += mlPP;
            else
                mlM20 += mlPP;
            if (cep.typePoutrelleSecondaire.Nom == "PHAL P1")
                mlP1 += mlPS;
            else
                mlM20 += mlPS;
        }

        /// <summary>
        /// Handles primary joists only, so mlPS and nbPS keep whatever an earlier call left in
        /// them.
        /// </summary>
        public void decompterPoutrelle(PRE pre)
        {
            this.surface = pre.surface;

            double lengthPoutre = 0;
            foreach (Poutrelle pp in pre.listPP)
            {
                if (pp.DPoutrelle != null)
                    lengthPoutre += pp.DPoutrelle.Dimension;
            }
            mlPP = lengthPoutre * (pre.listWidth.Count - 1);
            nbPP = pre.listPP.Count * (pre.listWidth.Count - 1);

            mlP1 = 0;
            mlM20 = 0;
            if (pre.typePoutrellePrimaire.Nom == "PHAL P1")
                mlP1 += mlPP;
            else
                mlM20 += mlPP;
        }

        /// <summary>
        /// Les formules du tonnage tour
        /// </summary>
        /// <param name="omTaldaNor"></param>
        public void decompterTour(om_TaldaNor omTaldaNor)
        {
            // These locals hide the fields of the same name. The sums stay in decimal until the
            // final division.
            decimal tonnageMat = 0;
            decimal tonnagePoutrelle = 0;
            foreach (om_Structure.CompteurPiece compteur in omTaldaNor.mesCompteursPiece )
            {
                // Joist tonnage covers any designation containing "POUTRELLE", plus exactly "MP1"
                // or "MP3". For example, weight 12.5 × 40 pieces = 500, which gives 0.5 after
                // dividing by 1000.
                if (compteur.piece.Designation.Contains("POUTRELLE") || compteur.piece.Designation == "MP3" || compteur.piece.Designation == "MP1")
                    tonnagePoutrelle += compteur.piece.Poids * compteur.nombre;
                else
                    tonnageMat += compteur.piece.Poids * compteur.nombre;
            }
            var tonnageMatD = Convert.ToDouble(tonnageMat/1000);
            var tonnagePoutrelleD = Convert.ToDouble(tonnagePoutrelle / 1000);
            this.tonnageMat = tonnageMatD;
            this.tonnagePoutrelle = tonnagePoutrelleD;
        }
    }
}
