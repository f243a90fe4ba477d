/*
 * Computes a peak wind pressure from site settings, turns it into a load per unit surface and an
 * anchor force, and writes the pressure, influence surface and anchor force back onto the wrapped
 * om_AlsazoV2. The constructor stores the structure, reads its height and fills paramDescente with
 * default string choices. toutCalculer then runs each step in a fixed order, and every step reads
 * fields set by earlier ones. Categorical settings are strings mapped to numbers by if-chains, so
 * a string that matches no branch leaves the field at its previous value.
 */
using System;
using System.Linq;
using Noemi.Controleur;
using Noemi.Utilitaires;

namespace Noemi.Metier
{
    #region *** une classe ***
    public class om_CalculVent
    {
        public float vitesseBase { get; set; }
        public float coefSaison;
        public float vitesseReference;

        public float coefProba { get; set; }
        public float cfc;
        public float z0 { get; set; }
        public float zmin { get; set; }
        public float kr { get; set; }
        public float coefRugosite;
        public float vitesseMoyenne;

        public float intensiteTurbulence;
        public float ecartTypeTurbulence;
        public float pressionDynamiquePointe;
        public float longueurMax;

        public float cs, ct, surfaceInfluence, chargeSurface, chargeAncrage;

        public float hauteur;

        public ParamDescenteDeCharge paramDescente;
        public om_AlsazoV2 maStruct;

        /// <summary>
        /// Starts at 0.25. calculCt resets it to 1 for a "bache" cover type and to 0.25 otherwise,
        /// and calculChargeSurface multiplies by it, so calculCt must run first.
        /// </summary>
        public float phiEchaf = 0.25f;

        public om_CalculVent(om_AlsazoV2 _maStruct)
        {
            maStruct = _maStruct;
            // Height is read here and again at the start of toutCalculer, so each full run picks
            // up changes made to the structure after construction.
            hauteur = maStruct.structure.getHauteurStructureFacade();
            paramDescente = new ParamDescenteDeCharge();
            // Only the defaults are set here; every computed field stays zero until toutCalculer
            // runs.
            initialisation();
        }

        public void toutCalculer()
        {
            // Order matters. z0 and zmin feed kr; kr and the height give the roughness
            // coefficient; that coefficient, the reference speed and coefProba give the mean
            // speed; turbulence and mean speed give the pressure. calculLongueur must also precede
            // calculSurfaceInfluence, and calculCt must precede calculChargeSurface.
            hauteur = maStruct.structure.getHauteurStructureFacade();
            setVitesseBase();
            setCoefSaison();
            calculVitesseReference();
            setZ0Zmin();
            calculKr();
            calculCoefRugosite();
            setCoefProba();
            calculVitesseMoyenne();
            calculIntensiteTurbulence();
            calculPressionDynamique();
            calculCt();
            calculLongueur();
            calculSurfaceInfluence();
            calculChargeSurface();
            calculChargeAncrage();
        }

        /// <summary>
        /// These are the strings the if-chains expect: region "2" gives a base speed of 24, terrain
        /// "II" gives z0 0.05 and zmin 2, duration "4" gives coefProba 1, and season "10" gives a
        /// factor of 1.
        /// </summary>
        public void initialisation()
        {
            //valeurs par défaut
            paramDescente.chargeExploit =3;
            paramDescente.couverture = "nonRecouvert";
            paramDescente.ouvrage = "ferme";
            paramDescente.regionVent = "2";
            paramDescente.coefSaison = "10";
            paramDescente.catTerrain = "II";
            paramDescente.dureeChantier = "4";

        }

        public void setCoefSaison()
        {
            // The setting is stored in tenths, so "10" becomes 1.0 and "8" becomes 0.8. A
            // non-numeric string makes float.Parse throw FormatException.
            coefSaison = float.Parse(paramDescente.coefSaison) / 10;
        }

        public void setZ0Zmin()
        {
            // A category outside the five listed keeps the previous z0 and zmin, which are zero on
            // a fresh instance.
            if (paramDescente.catTerrain == "0")
            {
                z0 = 0.005f;
                zmin = 1;
            }
            else if (paramDescente.catTerrain == "II")
            {
                z0 = 0.05f;
                zmin = 2f;
            }
            else if (paramDescente.catTerrain == "IIIa")
            {
                z0 = 0.2f;
                zmin = 5;
            }
            else if (paramDescente.catTerrain == "IIIb")
            {
                z0 = 0.5f;
                zmin = 9;
            }
            else if (paramDescente.catTerrain == "IV")
            {
                z0 = 1f;
                zmin = 15;
            }
        }

        public void calculKr()
        {
            // Computes kr = 0.19 × (z0 / 0.05)^0.07, rounded to six decimals. Terrain II gives
            // exactly 0.19, and terrain IV gives 0.19 × 20^0.07 ≈ 0.234.
            kr = z0 / 0.05f;
            kr = (float)Math.Pow(kr, 0.07);
            kr = (float)Math.Round(kr * 0.19f, 6);
        }

        public void calculCoefRugosite()
        {
            // Heights below zmin are clamped to zmin. With z0 0.05, kr 0.19 and height 10, ln(200)
            // ≈ 5.30 gives about 1.007; a height of 1 uses zmin 2, and ln(40) ≈ 3.69 gives about
            // 0.70.
            if (hauteur >= zmin)
            {
                coefRugosite = hauteur / z0;
                coefRugosite = (float)Math.Log(coefRugosite);
                coefRugosite *= kr;
            }
            else
            {
                coefRugosite = zmin / z0;
                coefRugosite =(float)Math.Log(coefRugosite);
                coefRugosite *= kr;
            }
        }

        public void setCoefProba()
        {
            // Durations other than "1" to "4" leave coefProba unchanged.
            if (paramDescente.dureeChantier == "1")
            {
                coefProba = 0.82f;
            }
            else if (paramDescente.dureeChantier == "2")
            {
                coefProba = 0.88f;
            }
            else if (paramDescente.dureeChantier == "3")
            {
                coefProba = 0.92f;
            }
            else if (paramDescente.dureeChantier == "4")
            {
                coefProba = 1f;
            }
        }

        public void setVitesseBase()
        {
            // Regions "1" to "4" map to 22, 24, 26 and 28; any other value leaves vitesseBase
            // unchanged.
            if (paramDescente.regionVent == "1")
            {
                vitesseBase = 22;
            }
            else if (paramDescente.regionVent == "2")
            {
                vitesseBase = 24;
            }
            else if (paramDescente.regionVent == "3")
            {
                vitesseBase = 26;
            }
            else if (paramDescente.regionVent == "4")
            {
                vitesseBase = 28;
            }
        }

        public void calculEcartTypeTurbulence()
        {
            ecartTypeTurbulence = kr * vitesseReference;
        }

        public void calculVitesseReference()
        {
            // Needs setVitesseBase and setCoefSaison to have run first; the defaults give 1.0 × 24
            // = 24.
            vitesseReference = coefSaison * vitesseBase;
        }

        public void calculVitesseMoyenne()
        {
            // With the defaults and height 10, this is 24 × 1 × 1.007 ≈ 24.2.
            vitesseMoyenne = vitesseReference * coefProba * coefRugosite;
        }

        public void calculIntensiteTurbulence()
        {
            // For z0 = 0.05, log10(z0)+3 ≈ 1.70, and its sixth power ≈ 24.1, so coefTurbulence ≈ 0.995.
            float coefTurbulence = (float)(1 * (1 - 0.0002 * ToolBox.Pow(Math.Log10(z0)+3, 6)));
            // Uses the same zmin clamp as calculCoefRugosite, so the result is coefTurbulence /
            // ln(max(hauteur, zmin) / z0). At height 10 on terrain II this is 0.995 / 5.30 ≈
            // 0.188.
            if (hauteur < zmin) {
                intensiteTurbulence = (zmin) / (z0);
                intensiteTurbulence = (float)Math.Log(intensiteTurbulence);
                intensiteTurbulence = coefTurbulence / intensiteTurbulence;
            }
            else { 
                intensiteTurbulence = (hauteur) / (z0);
                intensiteTurbulence = (float)Math.Log(intensiteTurbulence);
                intensiteTurbulence = coefTurbulence / intensiteTurbulence;
            }
        }

        public void calculCt() {
            if (paramDescente.ouvrage == "ferme")
            {
                cs = 0.25f;
            }
            else if (paramDescente.ouvrage == "ouvert30")
            {
                cs = 0.5f;
            }
            else if (paramDescente.ouvrage == "ouvert50")
            {
                cs = 0.67f;
            }
            //sceller
            if (maStruct.structure.optionAmarrage.typeBache.idp == "bache")
            {
                cs = 1;
                phiEchaf = 1;
            }
            else
            {
                phiEchaf = 0.25f; //les deux autres sont à 25% de serrage econtré
            }

            float cfc0 = 1.3f;
            if (maStruct.structure.optionAmarrage.typeBache.idp == "filet")
            {
                cfc0 = 1.3f;
            }
            else if (maStruct.structure.optionAmarrage.typeBache.idp == "filet50")
            {
                cfc0 = 0.7f;
            }
            float cfc1 = 1.3f; //minimiser

            // Blends cfc1 and cfc0 by phiEchaf. For "filet50" with phiEchaf 0.25 this is 0.25 ×
            // 1.3 + 0.75 × 0.7 = 0.85; every other type gives 1.3, because both terms are then
            // 1.3.
            cfc = phiEchaf * cfc1 + (1- phiEchaf) * cfc0;

            // This test reads paramDescente.couverture, not the cover type used above. With the
            // defaults "nonRecouvert" and "ferme" and a type other than "bache", ct = 1.3 × 0.25 =
            // 0.325.
            if (paramDescente.couverture == "bache") { ct = cfc1; } else { ct = cfc * cs; }
            
            
            
        }

        public void calculSurfaceInfluence()
        {
            // Covers named "bache" or containing "filet" use twice longueurMax, and all others use
            // four times; a longueurMax of 5.5 gives 11 or 22.
            if (paramDescente.couverture == "bache" || paramDescente.couverture.Contains("filet"))
            {
                surfaceInfluence = longueurMax * 2;
            }
            else
            {
                surfaceInfluence = longueurMax * 4;
            }
            maStruct.surfaceInfluence = surfaceInfluence;
        }

        public void calculPressionDynamique() {
            // Computes 0.5 × 1.225 × (1 + 7 × intensity) × mean speed² / 10. With intensity 0.188
            // and mean speed 24.2 this is about 1.418 × 584 / 10 ≈ 83.
            pressionDynamiquePointe = 7 * intensiteTurbulence;
            pressionDynamiquePointe += 1;
            pressionDynamiquePointe *= 0.5f;
            pressionDynamiquePointe *= 1.225f;
            pressionDynamiquePointe *= (float)Math.Pow(vitesseMoyenne, 2);
            pressionDynamiquePointe /= 10;
            maStruct.pressionDynamique = pressionDynamiquePointe;
                }

        public void calculChargeSurface()
        {
            // With pressure 83, ct 0.325 and phiEchaf 0.25, this gives about 6.7.
            chargeSurface = pressionDynamiquePointe * ct * phiEchaf; //multpilié par le % d'echaffaudage en accord avec le % de serrage
        }

        public void calculChargeAncrage()
        {
            // Needs calculChargeSurface and calculSurfaceInfluence to have run first; 6.7 × 22 ≈
            // 148 is stored as the structure's anchor effort.
            chargeAncrage = chargeSurface * surfaceInfluence;
            maStruct.effortAncrage = chargeAncrage;
        }

        public void calculLongueur()
        {
            // Finds the largest sum of two adjacent maille lengths in the row at index 1, which
            // must exist and hold at least one maille; a single maille gives just its own length.
            // For lengths 2.5, 3 and 2, the first pair gives 5.5, the loop then tries 3 + 2 = 5,
            // and 5.5 is kept.
            longueurMax = maStruct.structure.rows[1].mailles[0].longueur;
            if (maStruct.structure.rows[1].mailles.Count>1) { longueurMax += maStruct.structure.rows[1].mailles[1].longueur; }
            // Starts at 1 because the pair at indices 0 and 1 was already summed above.
            for (int i = 1;i < maStruct.structure.rows[1].mailles.Count-1;i++)
            {
                float tempLongueur = maStruct.structure.rows[1].mailles[i].longueur + maStruct.structure.rows[1].mailles[i + 1].longueur;
                if (longueurMax < tempLongueur) { longueurMax = tempLongueur; }
            }
        }
        #endregion
    }
}
