/*
 * Holds the settings and load-descent logic for the multi-structure model kept in
 * `structureMulti`. Small converters turn numeric ids and string codes into each other, and the
 * setters write the model and then redraw the view. `tracerStructure` builds the DXF document,
 * turns the stored operating-load id into a value and runs `calculDescenteDeCharge`. That method
 * resets every level's load objects, runs the model's passes in a fixed order, then calls
 * `trouverMoisePlusCharge`, which scans the second row for the heaviest moise, console, post and
 * beam and builds ordered front and back post lists. Other methods render views to bitmaps, list
 * configurations as localized messages, and define small parameter classes with `copier` methods.
 */
using DocumentFormat.OpenXml;
using Noemi.Activation;
using Noemi.Metier;
using Noemi.Metier.Calcul;
using Noemi.Metier.Volume;
using Noemi.Utilitaires;
using Noemi.Views.Alsazo;
using Microsoft.Win32;
using System;
using System.CodeDom.Compiler;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Resources;
using System.Windows.Media.Imaging;
using System.Xml.Serialization;
using System.Text;
using System.Windows;
using System.Windows.Forms;
using System.Windows.Media;
using BitmapSource = System.Windows.Media.Imaging.BitmapSource;
using Boolean = System.Boolean;
using CroppedBitmap = System.Windows.Media.Imaging.CroppedBitmap;
using DrawingVisual = System.Windows.Media.DrawingVisual;
using MessageBox = System.Windows.Forms.MessageBox;
using Visual = System.Windows.Media.Visual;

namespace Noemi.Controleur
{
    public partial class AlsazoControleur
    {
        /// <summary>
        /// The shared model that every method in this part reads or writes; the setters call
        /// `refreshCanva` after changing it so the view follows the model.
        /// </summary>
        public om_AlsazoV2 structureMulti = new om_AlsazoV2();
        /// <summary>
        /// Only id 1 gives "epi"; every other id gives "mds", whether 3, 2, 0 or negative. The
        /// explicit 3 branch sets the same value as the default, so `getTypeGCId(2)` also returns
        /// "mds".
        /// </summary>
        public string getTypeGCId(int idTypeGC)
        {
            string type = "mds";

            if (idTypeGC == 1)
            {
                type = "epi";
            }
            else if (idTypeGC == 3)
            {
                type = "mds";
            }

            return type;
        }

        /// <summary>
        /// Id 1 maps to "1.5m" and 2 to "2m"; any other value, 0 included, yields the "Pas de
        /// protection" label.
        /// </summary>
        public string getTypeProtectCouvreur(int idTypeGC)
        {
            string type = "Pas de protection";

            if (idTypeGC == 1)
            {
                type = "1.5m";
            }
            else if (idTypeGC == 2)
            {
                type = "2m";
            }

            return type;
        }

        /// <summary>
        /// Inverse of `getTypeGCId`: only the exact string "epi" stores 1, and any other string,
        /// null included, stores 3. So a round trip through both methods always returns "epi" or
        /// "mds".
        /// </summary>
        public void setTypeGCID(string typeGC)
        {
            int choice = 3;

            if (typeGC == "epi")
            {
                choice = 1;
            }

            structureMulti.structure.idTypeGC = choice;

            refreshCanva();
        }

        /// <summary>
        /// Maps the part's `idp` code to 1 to 3 by exact, case-sensitive comparison; an unknown
        /// code returns 0. A null `cale` throws when `idp` is read.
        /// </summary>
        public int getTypeCaleID(PieceDepartOption cale)
        {
            int choice = 0;
            if (cale.idp == "cp")
            {
                choice = 1;
            }
            else if (cale.idp == "mad")
            {
                choice = 2;
            }
            else if (cale.idp == "camar")
            {
                choice = 3;
            }

            return choice;
        }

        /// <summary>
        /// Same scheme as `getTypeCaleID` with seven base codes numbered 1 to 7 in test order; any
        /// other code returns 0.
        /// </summary>
        public int getTypeBaseID(PieceDepartOption socle)
        {
            int choice = 0;
            if (socle.idp == "25srcp")
            {
                choice = 1;
            }
            else if (socle.idp == "srfv")
            {
                choice = 2;
            }
            else if (socle.idp == "25sri")
            {
                choice = 3;
            }
            else if (socle.idp == "25sric")
            {
                choice = 4;
            }
            else if (socle.idp == "semelle4049")
            {
                choice = 5;
            }
            else if (socle.idp == "roue700k")
            {
                choice = 6;
            }
            else if (socle.idp == "r2t")
            {
                choice = 7;
            }

            return choice;
        }

        /// <summary>
        /// Only "int_ext" counts as interior; any other value sets exterior. `setMur` runs before
        /// the flag is stored, and the canvas is refreshed last so it sees both changes.
        /// </summary>
        public void setPositionGC(string positionGC)
        {
            bool isGCInt = false;

            if (positionGC == "int_ext")
            {
                isGCInt = true;
            }

            setMur(isGCInt);

            structureMulti.structure.isGCInt = isGCInt;

            refreshCanva();
        }

        /// <summary>
        /// Keeps `isMurTop` as the exact negation of the interior flag: an exterior position puts
        /// the wall on top.
        /// </summary>
        public void setMur(bool isGcInt)
        {
            if (isGcInt == false)
            {
                structureMulti.structure.isMurTop = true;
            }
            else
            {
                structureMulti.structure.isMurTop = false;
            }
        }

        /// <summary>
        /// Adds 0.5 for each half-metre step while the remaining floor height is still above a
        /// threshold, then adds the minimum base height. The threshold is 0.5, or 1 when the
        /// minimum base exceeds 0.5. Example: floor height 2.5 and base minimum 0.3 give residuals
        /// 2.5, 2.0, 1.5, 1.0, then stop at 0.5 because the test is strict, so 2.0 + 0.3 = 2.3.
        /// </summary>
        public float getHauteurStructureMin()
        {
            float hauteurDefaut = 0;
            float residuel = structureMulti.HauteurPlancher;
            float hauteurCalePpossible = 0.5F;
            if (structureMulti.configurationPoteau.hauteurSocleMin > 0.5F)
            {
                hauteurCalePpossible = 1F;
            }

            // The higher threshold of 1 removes one more step whenever the base alone is above
            // 0.5. With floor height 2.5 and base minimum 0.6 the loop stops at 1.0, giving 1.5 +
            // 0.6 = 2.1.
            for (; residuel > hauteurCalePpossible; residuel -= 0.5F)
            {
                hauteurDefaut += 0.5F;
            }
            hauteurDefaut += structureMulti.configurationPoteau.hauteurSocleMin;
            return hauteurDefaut;
        }

        /// <summary>
        /// Same stepping as the minimum but always with the 0.5 threshold, then adds the maximum
        /// base height. Example: floor height 2.5 and base maximum 0.8 give 2.0 + 0.8 = 2.8.
        /// </summary>
        public float getHauteurStructureMax()
        {
            float hauteurDefaut = 0;
            for (float residuel = structureMulti.HauteurPlancher; residuel > 0.5F; residuel -= 0.5F)
            {
                hauteurDefaut += 0.5F;
            }
            hauteurDefaut += structureMulti.configurationPoteau.hauteurSocleMax;
            return hauteurDefaut;
        }

        public void setProtectionCouvreur()
        {
            structureMulti.setProtectionCouvreur();
        }

        /// <summary>
        /// The DXF document is created before the calculation, and the operating load is read as an
        /// id from the wind settings and converted to a value before it is passed on.
        /// </summary>
        public void tracerStructure()
        {
            structureMulti.CreerDocumentDxf();
            int idchargeExploitation = structureMulti.calculVent.paramDescente.chargeExploit;
            int chargeExploitation = getChargesExploitationValue(idchargeExploitation);
            calculDescenteDeCharge(chargeExploitation);
        }

        /// <summary>
        /// Converts the id scale documented on `ParamDescenteDeCharge.chargeExploit`. Any id
        /// outside 1 to 6, including 0, falls back to 300, the same result as id 4.
        /// </summary>
        private int getChargesExploitationValue(int chargeExploitation)
        {
            int chargeExploitationValue = 300;
            switch (chargeExploitation)
            {
                case 1:
                    chargeExploitationValue = 75;
                    break;
                case 2:
                    chargeExploitationValue = 150;
                    break;
                case 3:
                    chargeExploitationValue = 200;
                    break;
                case 4:
                    chargeExploitationValue = 300;
                    break;
                case 5:
                    chargeExploitationValue = 450;
                    break;
                case 6:
                    chargeExploitationValue = 600;
                    break;
                default:
                    break;
            }
            return chargeExploitationValue;
        }

        /// <summary>
        /// The reset must come first so that each pass starts from fresh load objects, not values
        /// left from a previous run. The four passes then run in this order, and
        /// `trouverMoisePlusCharge` reads their results per level. The model's post-to-post drawing
        /// state is reset only after all of this.
        /// </summary>
        public void calculDescenteDeCharge(int chargeExploitation)
        {
            reinitListeDescenteDeCharge();
            calculer25Pourcent(chargeExploitation);
            calculer50Pourcent();
            calculer100Pourcent();
            calculerSecondPassage();
            trouverMoisePlusCharge();

            structureMulti.reinitTracerPoteauPoteau();
        }

        /// <summary>
        /// Replaces the four post-group load objects and the four moise weights on every level
        /// reached through `structure.rows`; levels held only by the structure's extremities are
        /// not walked here.
        /// </summary>
        public void reinitListeDescenteDeCharge()
        {
            foreach (StructureRow row in structureMulti.structure.rows)
            {
                foreach (MailleVolume maille in row.mailles)
                {
                    foreach (INiveau niveau in maille.niveaux)
                    {
                        niveau.listePetitsPoteauxArriereDroit.descenteDeCharge = new DescenteDeChargePoteaux();
                        niveau.listePetitsPoteauxArriereGauche.descenteDeCharge = new DescenteDeChargePoteaux();
                        niveau.listePetitsPoteauxAvantDroit.descenteDeCharge = new DescenteDeChargePoteaux();
                        niveau.listePetitsPoteauxAvantGauche.descenteDeCharge = new DescenteDeChargePoteaux();
                        // Reinit des moises a 0
                        niveau.moiseD = new PoidsDetails();
                        niveau.moiseG = new PoidsDetails();
                        niveau.moiseExt = new PoidsDetails();
                        niveau.moiseInt = new PoidsDetails();

                    }
                }
            }
        }

        /// <summary>
        /// Only this first pass receives the operating load value; the later passes take no
        /// argument and work on what the model already holds.
        /// </summary>
        public void calculer25Pourcent(int chargeExploitation)
        {
            structureMulti.calculerDescentePlanchers(chargeExploitation);
        }

        public void calculer50Pourcent()
        {
            structureMulti.calculerDescenteMoise();
        }

        public void calculer100Pourcent()
        {
            structureMulti.calculerDescentePoteaux();
        }

        public void calculerSecondPassage()
        {
            structureMulti.calculerSecondPassage();
        }

        /// <summary>
        /// Adds each of the two front totals only if the exact float is not already present, so the
        /// list holds distinct values. 150.0 and 150.00001 would both be kept.
        /// </summary>
        public void addPoteauListePoidsDifferentsExt(float poidsAvg, float poidsAvd)
        {
            if (!listePoidsDifferentsPotExt.Contains(poidsAvg))
            {
                listePoidsDifferentsPotExt.Add(poidsAvg);
            }
            if (!listePoidsDifferentsPotExt.Contains(poidsAvd))
            {
                listePoidsDifferentsPotExt.Add(poidsAvd);
            }
        }

        /// <summary>
        /// Back-side counterpart of the method above, filling `listePoidsDifferentsPotInt` under
        /// the same exact-equality rule.
        /// </summary>
        public void addPoteauListePoidsDifferentsInt(float poidsArg, float poidsArd)
        {
            if (!listePoidsDifferentsPotInt.Contains(poidsArg))
            {
                listePoidsDifferentsPotInt.Add(poidsArg);
            }
            if (!listePoidsDifferentsPotInt.Contains(poidsArd))
            {
                listePoidsDifferentsPotInt.Add(poidsArd);
            }
        }

        /// <summary>
        /// Scans only `rows[1]`, so the structure must have at least two rows. For each maille it
        /// sums, over all levels, the total of each of the four post groups, then tracks the
        /// heaviest candidates across the whole row. All four output lists are cleared first, so
        /// each call rebuilds them from scratch.
        /// </summary>
        public void trouverMoisePlusCharge()
        {
            PoidsDetails poidsMoisePlusCharge = new PoidsDetails();
            PoidsDetails poidsConsolePlusCharge = new PoidsDetails();
            PoidsDetails poidsPoteauPlusCharge = new PoidsDetails();
            PoidsDetails poidsPoutrePlusCharge = new PoidsDetails();
            int indiceFlan = 0;
            int p = 0;
            int i = 1;
            listePoteauxAv.Clear();
            listePoteauxAr.Clear();
            listePoidsDifferentsPotExt.Clear();
            listePoidsDifferentsPotInt.Clear();
            // Found once before the loop; only the level at this index in each maille gets its
            // influence surfaces filled in further down.
            int indexNiveauPoteauPlusCharge = structureMulti.findIndexGrandeSurfaceStructure();
            foreach (MailleVolume maille in structureMulti.structure.rows[1].mailles)
            {
                PoidsDetails poidsAV = new PoidsDetails();
                PoidsDetails poidsAD = new PoidsDetails();
                PoidsDetails poidsAG = new PoidsDetails();
                PoidsDetails poidsAR = new PoidsDetails();
                PoidsDetails poidsDegAv = new PoidsDetails();
                PoidsDetails poidsDegAr = new PoidsDetails();
                PoidsDetails poidsDegAvd = new PoidsDetails();
                PoidsDetails poidsDegArd = new PoidsDetails();
                foreach (INiveau niveau in maille.niveaux)
                {
                    // Keeps a reference to the heaviest single right or left moise over all levels
                    // and mailles; ties keep the earlier one because the test is strict.
                    if (niveau.moiseD.calculTotal > poidsMoisePlusCharge.calculTotal)
                    {
                        poidsMoisePlusCharge = niveau.moiseD;
                    }

                    if (niveau.moiseG.calculTotal > poidsMoisePlusCharge.calculTotal)
                    {
                        poidsMoisePlusCharge = niveau.moiseG;
                    }

                    // `poidsAV` accumulates front-right, `poidsAD` front-left, `poidsAR`
                    // back-right and `poidsAG` back-left totals across every level of this maille.
                    poidsAV.AddPoids(niveau.listePetitsPoteauxAvantDroit.descenteDeCharge.chargeTotal());

                    poidsAD.AddPoids(niveau.listePetitsPoteauxAvantGauche.descenteDeCharge.chargeTotal());

                    poidsAR.AddPoids(niveau.listePetitsPoteauxArriereDroit.descenteDeCharge.chargeTotal());

                    poidsAG.AddPoids(niveau.listePetitsPoteauxArriereGauche.descenteDeCharge.chargeTotal());


                    // A console's load is its distributed load plus the post load and the int/ext
                    // load. When that sum beats the current best, the kept object is the
                    // `copier()` result of the distributed load with the two extras added to its
                    // `poidsPropre`, and later groups are compared against that object's
                    // `calculTotal`.
                    if ((niveau.listePetitsPoteauxAvantDroit.descenteDeCharge.chargeConsoleRepartie.calculTotal +
                         niveau.listePetitsPoteauxAvantDroit.descenteDeCharge.chargePoteletConsole +
                         niveau.listePetitsPoteauxAvantDroit.descenteDeCharge.consoleInt_Ext) >
                        poidsConsolePlusCharge.calculTotal)
                    {
                        poidsConsolePlusCharge = niveau.listePetitsPoteauxAvantDroit.descenteDeCharge
                            .chargeConsoleRepartie
                            .copier();
                        poidsConsolePlusCharge.poidsPropre +=
                            niveau.listePetitsPoteauxAvantDroit.descenteDeCharge.chargePoteletConsole +
                            niveau.listePetitsPoteauxAvantDroit.descenteDeCharge.consoleInt_Ext;
                    }

                    if ((niveau.listePetitsPoteauxAvantGauche.descenteDeCharge.chargeConsoleRepartie.calculTotal +
                         niveau.listePetitsPoteauxAvantGauche.descenteDeCharge.chargePoteletConsole +
                         niveau.listePetitsPoteauxAvantGauche.descenteDeCharge.consoleInt_Ext) >
                        poidsConsolePlusCharge.calculTotal)
                    {
                        poidsConsolePlusCharge = niveau.listePetitsPoteauxAvantGauche.descenteDeCharge
                            .chargeConsoleRepartie
                            .copier();
                        poidsConsolePlusCharge.poidsPropre +=
                            niveau.listePetitsPoteauxAvantGauche.descenteDeCharge.chargePoteletConsole +
                            niveau.listePetitsPoteauxAvantGauche.descenteDeCharge.consoleInt_Ext;
                    }

                    if ((niveau.listePetitsPoteauxArriereDroit.descenteDeCharge.chargeConsoleRepartie.calculTotal +
                         niveau.listePetitsPoteauxArriereDroit.descenteDeCharge.chargePoteletConsole +
                         niveau.listePetitsPoteauxArriereDroit.descenteDeCharge.consoleInt_Ext) >
                        poidsConsolePlusCharge.calculTotal)
                    {
                        poidsConsolePlusCharge = niveau.listePetitsPoteauxArriereDroit.descenteDeCharge
                            .chargeConsoleRepartie
                            .copier();
                        poidsConsolePlusCharge.poidsPropre +=
                            niveau.listePetitsPoteauxArriereDroit.descenteDeCharge.chargePoteletConsole +
                            niveau.listePetitsPoteauxArriereDroit.descenteDeCharge.consoleInt_Ext;
                    }

                    if ((niveau.listePetitsPoteauxArriereGauche.descenteDeCharge.chargeConsoleRepartie.calculTotal +
                         niveau.listePetitsPoteauxArriereGauche.descenteDeCharge.chargePoteletConsole +
                         niveau.listePetitsPoteauxArriereGauche.descenteDeCharge.consoleInt_Ext) >
                        poidsConsolePlusCharge.calculTotal)
                    {
                        poidsConsolePlusCharge = niveau.listePetitsPoteauxArriereGauche.descenteDeCharge
                            .chargeConsoleRepartie
                            .copier();
                        poidsConsolePlusCharge.poidsPropre +=
                            niveau.listePetitsPoteauxArriereGauche.descenteDeCharge.chargePoteletConsole +
                            niveau.listePetitsPoteauxArriereGauche.descenteDeCharge.consoleInt_Ext;
                    }

                    maille.myFile.getBeforeMaille(maille);
                    maille.myFile.getAfterMaille(maille);

                    // Neighbours within the same file of mailles; either may be null at the ends,
                    // which the checks below guard against.
                    MailleVolume prevMaille = maille.myFile.getPrevMaille(maille);
                    MailleVolume nextMaille = maille.myFile.getNextMaille(maille);

                    // For a clearance maille, the previous neighbour takes priority: if it is also
                    // a clearance, the left back and front posts feed the beam totals. Only
                    // otherwise is the next neighbour checked, and then the right posts are used.
                    // The length is the two mailles' combined length times 100, so 2.5 and 3.0
                    // give 550; it is rewritten on each level with the same value.
                    if (maille.isDegagementX)
                    {

                        if (prevMaille != null && prevMaille.isDegagement)
                        {
                            poidsDegAr.AddPoids(niveau.listePetitsPoteauxArriereGauche.descenteDeCharge.chargeTotal());
                            poidsDegAr.longueur = (maille.longueur + prevMaille.longueur) * 100;

                            poidsDegAv.AddPoids(niveau.listePetitsPoteauxAvantGauche.descenteDeCharge.chargeTotal());
                            poidsDegAv.longueur = (maille.longueur + prevMaille.longueur) * 100;
                        }
                        else if (nextMaille != null && nextMaille.isDegagement)
                        {
                            poidsDegAr.AddPoids(niveau.listePetitsPoteauxArriereDroit.descenteDeCharge.chargeTotal());
                            poidsDegAr.longueur = (maille.longueur + nextMaille.longueur) * 100;

                            poidsDegAv.AddPoids(niveau.listePetitsPoteauxAvantDroit.descenteDeCharge.chargeTotal());
                            poidsDegAv.longueur = (maille.longueur + nextMaille.longueur) * 100;

                            poidsDegAvd.AddPoids(niveau.listePetitsPoteauxArriereGauche.descenteDeCharge.chargeTotal());

                            poidsDegArd.AddPoids(niveau.listePetitsPoteauxAvantGauche.descenteDeCharge.chargeTotal());
                        }
                    }

                    // Each post gets half the influence surface of its side moise plus the whole
                    // exterior (front) or interior (back) moise surface. Example: `moiseD` 4 and
                    // `moiseExt` 1.5 give `poidsAV` 3.5.
                    if (niveau.myMaille.niveaux.IndexOf(niveau) == indexNiveauPoteauPlusCharge)
                    {
                        poidsAV.surfaceInfluence = niveau.moiseD.surfaceInfluenceTotal / 2 +
                                                   niveau.moiseExt.surfaceInfluenceTotal;
                        poidsAD.surfaceInfluence =
                            niveau.moiseG.surfaceInfluenceTotal / 2 + niveau.moiseExt.surfaceInfluenceTotal;
                        poidsAR.surfaceInfluence =
                            niveau.moiseD.surfaceInfluenceTotal / 2 + niveau.moiseInt.surfaceInfluenceTotal;
                        poidsAG.surfaceInfluence =
                            niveau.moiseG.surfaceInfluenceTotal / 2 + niveau.moiseInt.surfaceInfluenceTotal;
                    }
                }

                // Candidates are tested in the order AR, AG, AV, AD with strict comparisons, so
                // ties keep the first. `indiceFlan` is `i + 1` for the right groups and `i` for
                // the left groups, with `i` starting at 1: if the third maille's front-right post
                // wins, `indiceFlan` is 4.
                if (poidsAR.calculTotal > poidsPoteauPlusCharge.calculTotal)
                {
                    poidsPoteauPlusCharge = poidsAR;
                    indiceFlan = i + 1;
                }

                if (poidsAG.calculTotal > poidsPoteauPlusCharge.calculTotal)
                {
                    poidsPoteauPlusCharge = poidsAG;
                    indiceFlan = i;
                }

                if (poidsAV.calculTotal > poidsPoteauPlusCharge.calculTotal)
                {
                    poidsPoteauPlusCharge = poidsAV;
                    indiceFlan = i + 1;
                }

                if (poidsAD.calculTotal > poidsPoteauPlusCharge.calculTotal)
                {
                    poidsPoteauPlusCharge = poidsAD;
                    indiceFlan = i;
                }

                // The heaviest beam is taken from the back and front clearance totals only; a
                // maille with no clearance contributes empty totals.
                if (poidsPoutrePlusCharge.calculTotal < poidsDegAr.calculTotal)
                {
                    poidsPoutrePlusCharge = poidsDegAr;
                }
                if (poidsPoutrePlusCharge.calculTotal < poidsDegAv.calculTotal)
                {
                    poidsPoutrePlusCharge = poidsDegAv;
                }

                // Front lists get the two front totals and back lists the two back totals, with
                // duplicates dropped by the helpers.
                addPoteauListePoidsDifferentsExt(poidsAD.calculTotal, poidsAV.calculTotal);
                addPoteauListePoidsDifferentsInt(poidsAG.calculTotal, poidsAR.calculTotal);

                // Each maille adds its left posts with index `p + 1`, and the last maille also
                // adds its right posts with index `p + 2`. So n mailles produce n + 1 entries per
                // list, numbered 1 to n + 1. For three mailles the last step adds index 4 before
                // index 3, which is why the lists are sorted afterwards.
                if (p == structureMulti.structure.rows[1].mailles.Count() - 1)
                {
                    poidsAV.index = p + 2;
                    listePoteauxAv.Add(poidsAV);
                    poidsAR.index = p + 2;
                    listePoteauxAr.Add(poidsAR);
                }

                poidsAD.index = p + 1;
                listePoteauxAv.Add(poidsAD);
                poidsAG.index = p + 1;
                listePoteauxAr.Add(poidsAG);
                p += 1;
                i += 1;
            }

            // Publishes the results to the model; if no candidate beat the initial `new
            // PoidsDetails()`, that fresh instance is what gets stored.
            structureMulti.poidsMoise = poidsMoisePlusCharge;
            structureMulti.poidsConsole = poidsConsolePlusCharge;
            structureMulti.poidsPoteau = poidsPoteauPlusCharge;
            structureMulti.indiceFlan = indiceFlan;
            structureMulti.poidsPoutrePlusCharge = poidsPoutrePlusCharge;

            // Stable sort by index restores post order along the row after the out-of-order append
            // for the last maille.
            listePoteauxAv = listePoteauxAv.OrderBy(o => o.index).ToList();
            listePoteauxAr = listePoteauxAr.OrderBy(o => o.index).ToList();
        }

        /// <summary>
        /// Renders the plan at its descendant bounds at 96 dpi. It paints the plan through a
        /// `VisualBrush` onto a rectangle at the origin, then encodes the result as PNG in memory
        /// and writes it to `fileName`. Sizes are truncated to whole pixels.
        /// </summary>
        public void exportCanvaToPng(string fileName)
        {
            Rect bounds = VisualTreeHelper.GetDescendantBounds(fenetre.plan);
            double dpi = 96;
            RenderTargetBitmap renderBitmap = new RenderTargetBitmap((int)bounds.Width, (int)bounds.Height, dpi, dpi, System.Windows.Media.PixelFormats.Default);

            DrawingVisual dv = new DrawingVisual();

            using (DrawingContext dc = dv.RenderOpen())
            {
                VisualBrush vb = new VisualBrush(fenetre.plan);
                dc.DrawRectangle(vb, null, new Rect(new System.Windows.Point(), bounds.Size));
            }

            renderBitmap.Render(dv);

            BitmapEncoder encoder = new PngBitmapEncoder();
            encoder.Frames.Add(BitmapFrame.Create(renderBitmap));
            // Any encoding or write failure is shown in a message box with the full exception text
            // and is not rethrown, so the caller cannot tell that the export failed.
            try
            {
                MemoryStream ms = new MemoryStream();
                encoder.Save(ms);
                ms.Close();

                System.IO.File.WriteAllBytes(fileName, ms.ToArray());
            }
            catch (System.Exception err)
            {
                System.Windows.MessageBox.Show(err.ToString(), "Error",
                    MessageBoxButton.OK, MessageBoxImage.Hand);
            }
        }

        /// <summary>
        /// Builds a list of localized messages from the `maRM` resources for configurations found
        /// in the structure; the list is empty when none apply. Global checks come first, then the
        /// right extremity, the left extremity and every level of every row.
        /// </summary>
        public List<string> checkDescenteDeChargesException()
        {
            List<string> listeExceptions = new List<string>();

            // Seeded from the structure flag so that, once the global pedestrian-passage message
            // is added, the level scans never add it a second time.
            bool isPassagePieton = structureMulti.structure.isPassagePieton;

            // These flags let each kind of level add its message only once, however many levels of
            // that kind the scans meet.
            bool isStabDC = false;
            bool isDegDC = false;
            if (structureMulti.idProtecCouvreur != 0)
            {
                listeExceptions.Add(maRM.GetString("ex_protectCouvreurDC"));
            }

            if (structureMulti.structure.optionAmarrage.typeBache.idp == "aucun")
            {
                listeExceptions.Add(maRM.GetString("ex_amarrageDC"));
            }

            if (structureMulti.structure.isPassagePieton)
            {
                listeExceptions.Add(maRM.GetString("ex_PassagePIetonDC"));
            }

            if (structureMulti.isDiagoAuto == false)
            {
                listeExceptions.Add(maRM.GetString("ex_DiagAUto"));
            }

            if (structureMulti.isPlancherTousNiv == false)
            {
                listeExceptions.Add(maRM.GetString("ex_PlancherHaut"));
            }

            if (structureMulti.structure.rows[1].largeur > 1)
            {
                listeExceptions.Add(maRM.GetString("ex_LargeurRow"));
            }
            
            // Declared here but used only as the start of the row loop below, so every row from
            // index 0 is scanned.
            int i = 0;
            foreach (INiveau niveau in structureMulti.structure.extremiteDroite.niveaux)
            {
                if (niveau is NiveauStabilisateur || niveau is NiveauStabilisateurBas)
                {
                    if (!isStabDC)
                    {
                        listeExceptions.Add(maRM.GetString("ex_StabDC"));
                        isStabDC = true;
                    }
                }
                if (niveau is NiveauPassagePieton)
                {
                    if (!isPassagePieton)
                    {
                        listeExceptions.Add(maRM.GetString("ex_PassagePIetonDC"));
                        isPassagePieton = true;
                    }
                }
            }
            foreach (INiveau niveau in structureMulti.structure.extremiteGauche.niveaux)
            {
                if (niveau is NiveauStabilisateur || niveau is NiveauStabilisateurBas)
                {
                    if (!isStabDC)
                    {
                        listeExceptions.Add(maRM.GetString("ex_StabDC"));
                        isStabDC = true;
                    }
                }
                if (niveau is NiveauPassagePieton)
                {
                    if (!isPassagePieton)
                    {
                        listeExceptions.Add(maRM.GetString("ex_PassagePIetonDC"));
                        isPassagePieton = true;
                    }
                }
            }

            // Unlike the extremity scans, this walk also reports clearance levels of the
            // moise-diagonal kind.
            for (; i < structureMulti.structure.rows.Count; i++)
            {
                int k = 0;
                for (StructureRow row = structureMulti.structure.rows[i]; k < row.mailles.Count; k++)
                {
                    int o = 0;
                    for (MailleVolume maille = row.mailles[k]; o < maille.niveaux.Count; o++)
                    {
                        INiveau niveau = maille.niveaux[o];
                        if (niveau is NiveauStabilisateur || niveau is NiveauStabilisateurBas)
                        {
                            if (!isStabDC)
                            {
                                listeExceptions.Add(maRM.GetString("ex_StabDC"));
                                isStabDC = true;
                            }
                        }
                        if (niveau is NiveauPassagePieton)
                        {
                            if (!isPassagePieton)
                            {
                                listeExceptions.Add(maRM.GetString("ex_PassagePIetonDC"));
                                isPassagePieton = true;
                            }
                        }

                        if (niveau is NiveauDegagementMoiseDiagCrab)
                        {
                            if (!isDegDC)
                            {
                                listeExceptions.Add(maRM.GetString("ex_DegMoiseDIagDC"));
                                isDegDC = true;
                            }
                        }

                    }
                }
            }

            return listeExceptions;
        }

        /// <summary>
        /// Opens a `VuePlanNDC` window and forces layout so `ActualWidth` and `ActualHeight` are
        /// set, then renders the plan at that size. The result passes through PNG in memory to
        /// become a `System.Drawing` bitmap, and the window is closed before returning.
        /// </summary>
        public Bitmap getBitMapCanva()
        {
            VuePlanNDC win = new VuePlanNDC(this);
            win.Show();
            win.UpdateLayout();
            RenderTargetBitmap bmp = new RenderTargetBitmap((int)win.plan.ActualWidth, (int)win.plan.ActualHeight, 0, 0,
                System.Windows.Media.PixelFormats.Pbgra32);
            bmp.Render(win.plan);
            CroppedBitmap crop = new CroppedBitmap(bmp, new System.Windows.Int32Rect(0, 0, (int)win.plan.ActualWidth, (int)win.plan.ActualHeight));

            BitmapEncoder encoder = new PngBitmapEncoder();
            encoder.Frames.Add(BitmapFrame.Create(crop));
            using (Stream outputStream = new System.IO.MemoryStream())
            {
                encoder.Save(outputStream);

                outputStream.Position = 0;
                System.Drawing.Bitmap bitmap;
                // A GDI+ bitmap built from a stream depends on that stream, so it is copied into a
                // new `Bitmap` before the stream and the source are disposed.
                using (Bitmap source = new Bitmap(outputStream))
                {
                    bitmap = new Bitmap(source);
                }
                win.Close();
                return bitmap;
            }
        }

        /// <summary>
        /// Opens the top view, reads its size, ratios and origins, and renders the whole window. It
        /// then crops to the structure along its longer axis and returns the bitmap together with
        /// the cropped dimensions.
        /// </summary>
        public ImageParam getBitMapCanVaVueDessus()
        {
            VueDessus win = new VueDessus(this);
            win.Show();
            double width = win.plan.ActualWidth;
            double height = win.plan.ActualHeight;
            float HeighthStructureRatio = win.HeighthStructureRatio;
            float WidthStructureRatio = win.WidthStructureRatio;
            float XinitWindow = win.XinitWindow;
            float YinitWindow = win.YinitWindow;
            // The crop along the structure's axis is widened by the dimension-line height plus 75,
            // then by a further 30, with 20 taken off the start offset. Example: width ratio 400
            // and dimension height 50 give a crop width of 400 + 30 + 125 = 555.
            float MajorationHauteur = win.hauteurCotation + 75;
            win.UpdateLayout();
            RenderTargetBitmap bmp2 = new RenderTargetBitmap((int)win.plan.ActualWidth, (int)win.plan.ActualHeight, 0, 0,
                System.Windows.Media.PixelFormats.Pbgra32);
            bmp2.Render(win);
            CroppedBitmap crop = new CroppedBitmap(bmp2, new System.Windows.Int32Rect(0, 0, (int)width, (int)height));
            ImageParam imgParam = new ImageParam();

            CroppedBitmap cropFinal;
            // When the height ratio is larger, the crop narrows the width starting at `YinitWindow
            // - 20` and keeps the full height; otherwise it narrows the height starting at
            // `XinitWindow - 20` and keeps the full width. `imgParam` records the same dimensions
            // as the crop.
            if (HeighthStructureRatio > WidthStructureRatio)
            {
                cropFinal = new CroppedBitmap(crop,
                    new System.Windows.Int32Rect((int)YinitWindow - 20, 0,
                        (int)WidthStructureRatio + 30 + (int)MajorationHauteur, (int)height));
                imgParam.Width = (int)WidthStructureRatio + 30 + (int)MajorationHauteur;
                imgParam.Height = (int)height;
            }
            else
            {
                cropFinal = new CroppedBitmap(crop,
                    new System.Windows.Int32Rect(0, (int)XinitWindow - 20, (int)width,
                        (int)HeighthStructureRatio + 30 + (int)MajorationHauteur));
                imgParam.Width = (int)width;
                imgParam.Height = (int)HeighthStructureRatio + 30 + (int)MajorationHauteur;
            }

            BitmapEncoder encoder = new PngBitmapEncoder();
            encoder.Frames.Add(BitmapFrame.Create(cropFinal));
            using (Stream outputStream = new System.IO.MemoryStream())
            {
                encoder.Save(outputStream);

                outputStream.Position = 0;
                System.Drawing.Bitmap bitmap;
                using (Bitmap source = new Bitmap(outputStream))
                {
                    bitmap = new Bitmap(source);
                }
                imgParam.bitmap = bitmap;
                win.Close();
                return imgParam;
            }
        }

        public void reinitStructure()
        {

        }

        /// <summary>
        /// Redraws the main window's plan; the setters above call this after every model change.
        /// </summary>
        public void refreshCanva()
        {
            fenetre.refresh();
        }
    }

    /// <summary>
    /// The parameterless constructor sets size 250 and mode "add", while the size-only constructor
    /// leaves `mode` null. `copier` starts from the defaults and then overwrites both fields, so a
    /// copy always matches its source, a null mode included.
    /// </summary>
    public class ParamStabilisateur
    {
        public int taille;
        public string mode;

        public ParamStabilisateur()
        {
            taille = 250;
            mode = "add";
        }

        public ParamStabilisateur(int taille)
        {
            this.taille = taille;
        }

        public ParamStabilisateur copier()
        {
            ParamStabilisateur param = new ParamStabilisateur();
            param.taille = taille;
            param.mode = mode;
            return param;
        }
    }

    /// <summary>
    /// Defaults are size 35, all positions and mode "add"; the two-argument constructor leaves
    /// `mode` null. `copier` transfers size, position and mode only, so `hauteurCouvreur` of a copy
    /// stays at 0.
    /// </summary>
    public class ParamConsole
    {
        public int taille;

        public enum Position
        {
            Droite,
            Gauche,
            Toutes
        }

        public Position activePosition;
        public float hauteurCouvreur;

        public string mode;

        public ParamConsole()
        {
            taille = 35;
            activePosition = Position.Toutes;
            mode = "add";
        }

        public ParamConsole(int taille, Position activePosition)
        {
            this.taille = taille;
            this.activePosition = activePosition;
        }

        public ParamConsole copier()
        {
            ParamConsole param = new ParamConsole();
            param.taille = taille;
            param.activePosition = activePosition;
            param.mode = mode;
            return param;
        }
    }

    /// <summary>
    /// Starts with the single-clearance action; `copier` carries the action, which is the class's
    /// only state.
    /// </summary>
    public class ParamDegagement
    {
        public enum Action
        {
            Unique,
            Poutre,
            MoiseDiag,
            Suppr
        }

        public Action action;

        public ParamDegagement()
        {
            action = Action.Unique;
        }

        public ParamDegagement copier()
        {
            ParamDegagement param = new ParamDegagement();
            param.action = action;
            return param;
        }
        
    }

    /// <summary>
    /// Descent settings stored mostly as string codes; `chargeExploit` is the id that
    /// `getChargesExploitationValue` turns into a load value.
    /// </summary>
    public class ParamDescenteDeCharge
    {
        public string couverture { get; set; } // voir objet couverture
        public string ouvrage { get; set; } // voir objet Ouvrage -> ferme , ouvert 30, ouvert 50
        public string regionVent { get; set; } // XML
        public string coefSaison { get; set; } // Yes / no
        public string dureeChantier { get; set; } // voir string getDureeChantier
        public string catTerrain { get; set; } // objet
        public int chargeExploit { get; set; } // 1 = 75 / 2 = 150 / 3 = 200 / 4 = 300 / 5 = 450 / 6 = 600

        /// <summary>
        /// Only the codes "1" to "4" map to duration labels; any other value, null included,
        /// returns an empty string.
        /// </summary>
        public string getDureeChantier()
        {
            string duree = "";

            if (dureeChantier == "1")
            {
                duree = "≤ 3 jours";
            }
            else if (dureeChantier == "2")
            {
                duree = "≤ 3 mois";
            }
            else if (dureeChantier == "3")
            {
                duree = "≤ 1 an";
            }
            else if (dureeChantier == "4")
            {
                duree = "> 1 an";
            }

            return duree;
        }

        /// <summary>
        /// Only the two exact open-structure codes pass through unchanged; anything else, null
        /// included, is reported as "Ouverture_ferme".
        /// </summary>
        public string getStringOuvrage()
        {
            if (ouvrage == "ouvert30")
                return ("ouvert30");
            if (ouvrage == "ouvert50")
                return ("ouvert50");
            return ("Ouverture_ferme");
        }

        
    }
}
