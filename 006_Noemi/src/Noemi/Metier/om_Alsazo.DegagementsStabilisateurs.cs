/*
 * Places the drawing blocks for height clearances, the pedestrian passage and the stabilisers of
 * the structure, all through mesPlans.AddEntity, with block names built from sizes converted to
 * centimetres. Each loop walks the bays in OrdreMailles order, whose values are 1-based indices
 * into mailleSizes, cmMailleSizes and the Lon table, and adds each bay length to an X cursor.
 * Tracer_Passage_Pieton draws the uprights and then calls the ground-ledger and diagonal methods.
 * Tracage_Stabilisateur calls the four stabiliser methods, which share the ZMD, ZExt, ZInt, ZG and
 * ZDr height fields: ZMD is set before each stabiliser and lowered by 2 for each level drawn.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace Noemi.Metier
{
    public partial class om_Alsazo : om_Multidirectionnel
    {
        /// <summary>
        /// Définit le type de la console de plancher pour les stabilisateurs
        /// </summary>
        /// <param name="Console">Largeur de la console</param>
        /// <param name="LargeurMC">Largeur de la structure</param>
        /// <returns>Nom du bloc de plancher</returns>
        private string Tracage_Plancher_Console(float Console, float LargeurMC)
        {
            // The result is "pl", then the structure width in centimetres, then a suffix picked
            // from the console width. For example, Console 50 and LargeurMC 1.5 give "pl15050". A
            // console of 30 takes the suffix "35", not "30".
            string tracage_plc = string.Empty;
            if (Console == 30)
                tracage_plc = "pl" + (LargeurMC * 100.0f).ToString() + "35";
            else if (Console == 50)
                tracage_plc = "pl" + (LargeurMC * 100.0f).ToString() + "50";
            else if (Console == 70)
                tracage_plc = "pl" + (LargeurMC * 100.0f).ToString() + "70";
            else if (Console == 100)
                tracage_plc = "pl" + (LargeurMC * 100.0f).ToString() + "100";
            // Any console width other than 30, 50, 70 or 100 falls through the exact float
            // comparisons and returns the empty string.
            return tracage_plc;
        }
        /// <summary>
        /// Tracage d'un dégagement en hauteur simple
        /// </summary>
        private void Tracer_Degagement()
        {
            // Nothing is drawn unless IsFileDegagementPoutre returns true. The method reads the
            // indexMaille, X1, Y0 and Y1 fields, so the caller must set them first.
            if (IsFileDegagementPoutre())
            {
                // The drawing height comes from the clearance of the previous bay, taken in
                // thousandths and converted with /1000. For example, 4000 gives 4 - 0.0191 =
                // 3.9809. indexMaille must therefore be at least 1.
                float ZD = hauteurDegagement[indexMaille - 1] / 1000f - 0.0191f;
                // The clearance of the current bay, coded either as 2, 3, 4 or as 20, 30, 40,
                // selects the block drawn on both sides Y0 and Y1. Any other value draws nothing.
                if (hauteurDegagement[indexMaille] == 2.0f || hauteurDegagement[indexMaille] == 20.0f)
                {
                    mesPlans.AddEntity("25p400", X1, Y0, ZD, 0);
                    mesPlans.AddEntity("25p400", X1, Y1, ZD, 0);
                    // The two "lc" pieces are as long as the structure width, rotated 90 degrees,
                    // and placed one bay further along (the size of bay indexMaille + 1), at ZD
                    // and 0.5 below. OrdreMailles must therefore hold an entry at indexMaille + 1.
                    mesPlans.AddEntity("lc" + (LargeurStructure * 100.0f).ToString(), X1 + mailleSizes[OrdreMailles[indexMaille + 1] - 1], Y0, ZD, 90);
                    mesPlans.AddEntity("lc" + (LargeurStructure * 100.0f).ToString(), X1 + mailleSizes[OrdreMailles[indexMaille + 1] - 1], Y0, ZD - 0.5f, 90);
                }
                else if (hauteurDegagement[indexMaille] == 3.0f || hauteurDegagement[indexMaille] == 30.0f)
                {
                    mesPlans.AddEntity("25p500", X1, Y0, ZD, 0);
                    mesPlans.AddEntity("25p500", X1, Y1, ZD, 0);
                    mesPlans.AddEntity("lc" + (LargeurStructure * 100.0f).ToString(), X1 + mailleSizes[OrdreMailles[indexMaille + 1] - 1], Y0, ZD, 90);
                    mesPlans.AddEntity("lc" + (LargeurStructure * 100.0f).ToString(), X1 + mailleSizes[OrdreMailles[indexMaille + 1] - 1], Y0, ZD - 0.5f, 90);
                }
                else if (hauteurDegagement[indexMaille] == 4.0f || hauteurDegagement[indexMaille] == 40.0f)
                {
                    mesPlans.AddEntity("25p600", X1, Y0, ZD, 0);
                    mesPlans.AddEntity("25p600", X1, Y1, ZD, 0);
                    mesPlans.AddEntity("lc" + (LargeurStructure * 100.0f).ToString(), X1 + mailleSizes[OrdreMailles[indexMaille + 1] - 1], Y0, ZD, 90);
                    mesPlans.AddEntity("lc" + (LargeurStructure * 100.0f).ToString(), X1 + mailleSizes[OrdreMailles[indexMaille + 1] - 1], Y0, ZD - 0.5f, 90);
                }
            }

        }

        /// <summary>
        /// Tracage d'amarrage pour les dégagements en hauteur
        /// </summary>
        private void Tracer_Amarrage_Degagement()
        {
            // The height is taken two bays back, so indexMaille must be at least 2. For example,
            // 3000 gives 3000/1000 - 0.2 = 2.8.
            float ZD = hauteurDegagement[indexMaille - 2] / 1000f - 0.2f;
            mesPlans.AddEntity("SC_Amarrage_court", X1 - mailleSizes[TypeMaille], Y1, ZD, 0);
            mesPlans.AddEntity("SC_Amarrage_court", X2, Y1, ZD, 0);
            // When the previous bay has no clearance, the third tie at X1 is raised 0.55 above the
            // other two, for example to 3.35 in place of 2.8.
            if (hauteurDegagement[indexMaille - 1] == 0)
                ZD += 0.55f;
            mesPlans.AddEntity("SC_Amarrage_court", X1, Y1, ZD, 0);
            // The running count of extra ties grows by the three ties just placed.
            nbAmarrageSupp += 3;
        }

        /// <summary>
        /// Traçage des diagonales pour les dégagements
        /// </summary>
        private void Tracer_Diagonale_Degagement(int nb_Nivo)
        {
            // X advances by bay length. ZBoucle, boucle and HPl are reset for each bay and then
            // lowered 2 at a time as levels are skipped.
            float X = 0, Y = 0, ZBoucle = Z0;
            int boucle = nb_Nivo;
            float HPl = HauteurPlancher;
            // Bay lengths in centimetres, indexed by OrdreMailles value - 1. They serve both in
            // the diagonal block name and, divided by 100, as the X step.
            string[] Lon = { "35", "50", "70", "100", "150", "180", "200", "250", "300" };

            // Permet de récupérer les hauteurs en mètre de passage d'engin
            List<float> hDout = new List<float>();
            // it points at the clearance in hDout that the current bays are checked against. It
            // only moves forward, as each clearance is passed.
            int it = 0;
            for (int i = 0; i < hauteurDegagement.Length; i++)
            {
                // Only clearances of 1000 or more count as a passage height. They are kept in bay
                // order and converted to metres, so 4500 becomes 4.5.
                if (hauteurDegagement[i] >= 1000f)
                    hDout.Add(hauteurDegagement[i] / 1000f);
            }

            // The loop stops one short of OrdreMailles.Length, which leaves room for the [i + 1]
            // lookups made on the next bay.
            for (int i = 0; i < OrdreMailles.Length - 1; i++)
            {
                string Crabe = string.Empty;
                // The diagonal name is built from the bay length. For example, bay type 2 maps to
                // Lon[1] "50" and gives "d50200" when Constante.societe is "EE", and "d50200EE"
                // otherwise.
                if (Constante.societe == "EE")
                    Crabe = "d" + Lon[OrdreMailles[i] - 1] + "200";
                else
                    Crabe = "d" + Lon[OrdreMailles[i] - 1] + "200EE";

                // The starting height, level count and floor height are reset for each bay,
                // because the steps below lower them in place.
                ZBoucle = Z0;
                boucle = nb_Nivo;
                HPl = HauteurPlancher;

                // isPolyvalent moves the diagonals of the bay to its far end. isPolyvalentSupr
                // asks for it to be advanced after the first diagonal pair drawn in this bay.
                bool isPolyvalent = false;
                bool isPolyvalentSupr = false;

                //Condition qui pilote les décalages de boucle inférieur avec deux niveaux de dégagement de hauteur différent
                if (i != 0 && hDout.Count > 1 && !degagementMaille[i] && degagementMaille[i - 1])
                {
                    // On leaving a cleared bay for an uncleared one, the method moves straight to
                    // the next clearance if that clearance is higher and the following bay has a
                    // height. Otherwise it marks the bay as polyvalent and advances it later, once
                    // a diagonal pair has been drawn.
                    if (it + 1 < hDout.Count && hDout[it] < hDout[it + 1] && hauteurDegagement[i + 1] > 0)
                        it += 1;
                    else
                    {
                        // Both flags are set together: one changes where the diagonals go, the
                        // other delays the move of it to the next clearance.
                        isPolyvalent = true;
                        isPolyvalentSupr = true;
                    }
                }


                if (degagementMaille[i])
                {
                    // Codes 0, 20, 30 and 40 are the cleared-bay cases that get their own level
                    // count. Other codes keep the default nb_Nivo levels from Z0.
                    if (hauteurDegagement[i] == 0 || hauteurDegagement[i] == 20 || hauteurDegagement[i] == 30 || hauteurDegagement[i] == 40)
                    {
                        if (!isPassagePieton)
                        {
                            // The method drops one 2-unit level while the clearance is below the
                            // floor height, which is rounded to one decimal through decimal to
                            // remove float noise. For example, HPl 10, clearance 4.5 and nb_Nivo 5
                            // step to 8, then 6, then 4, which leaves boucle 2 and ZBoucle at Z0 -
                            // 6. hDout must hold at least one entry here.
                            while (hDout[it] < (float)Math.Round((decimal)HPl, 1))
                            {
                                HPl -= 2;
                                boucle--;
                                ZBoucle -= 2;
                            }
                        }
                        else
                        {
                            // Under a pedestrian passage, levels are counted upward from zero down
                            // to 3 plus both base heights. Levels below the clearance are counted,
                            // while levels above it only lower the start. For example, HPl 10, a
                            // limit of 4 and a clearance of 7 skip 10 and 8 (ZBoucle at Z0 - 4),
                            // count 6, and stop at 4.
                            boucle = 0;
                            while (HPl > 3 + haut_baseEI + haut_base)
                            {
                                if (HPl < hDout[it])
                                    boucle++;
                                else
                                    ZBoucle -= 2;
                                HPl -= 2;
                            }
                        }

                        // For codes 20, 30 and 40, the first level is raised back by one step, so
                        // diagonals start one level higher than for code 0.
                        if (hauteurDegagement[i] == 20 || hauteurDegagement[i] == 30 || hauteurDegagement[i] == 40)
                            ZBoucle += 2;
                    }
                }
                if (!degagementMaille[i])
                {
                    // it equal to hDout.Count means every clearance has been passed, so the
                    // uncleared bay falls to the plain case below.
                    if (it != hDout.Count)
                    {
                        if (!isPassagePieton)
                        {
                            // The uncleared bay starts one level lower than a cleared one, and the
                            // loop keeps 0.5 of margin above the clearance before it stops
                            // dropping levels.
                            ZBoucle -= 2;
                            while (hDout[it] + 0.5f < (float)Math.Round((decimal)HPl, 1))
                            {
                                HPl -= 2;
                                boucle--;
                                ZBoucle -= 2;
                            }
                        }
                        else
                        {
                            boucle = 0;
                            while (HPl > 3 + haut_baseEI)
                            {
                                if (HPl < hDout[it])
                                    boucle++;
                                else
                                    ZBoucle -= 2;
                                HPl -= 2;
                            }
                        }
                    }
                    else
                    {
                        // With no clearance left, levels are dropped down to 0, or to 3 when a
                        // pedestrian passage exists. boucle can end at zero or below, and then no
                        // diagonal is drawn.
                        int hauteurMin = 0;
                        if (isPassagePieton)
                            hauteurMin = 3;
                        while (HPl > hauteurMin)
                        {
                            HPl -= 2;
                            boucle--;
                            ZBoucle -= 2;
                        }
                    }
                    // A negative start is replaced by the ground-ledger height, so diagonals never
                    // begin below it.
                    if (ZBoucle < 0)
                        ZBoucle = Z_moise_sol;
                }
                // Each pass draws at most one pair of diagonals, one on each side of the width,
                // and then lowers ZBoucle by 2 for the next level.
                for (int j = 0; j < boucle; j++)
                {
                    // The placements below are chosen from which neighbouring bays are cleared.
                    // Diagonals at X sit at the start of the bay. Diagonals at X plus the bay
                    // length are drawn with the three extra flags true, true, false, which the
                    // calls at the start of the bay leave out.
                    if (!isPolyvalent)
                    {
                        // The first bay gets diagonals only when the next bay is cleared with a
                        // positive height.
                        if (i == 0)
                        {
                            if (degagementMaille[i + 1] && hauteurDegagement[i + 1] > 0)
                            {
                                mesPlans.AddEntity(Crabe, X, Y, ZBoucle, 0);
                                mesPlans.AddEntity(Crabe, X, Y + LargeurStructure, ZBoucle, 0);
                            }
                        }
                        else if (i == OrdreMailles.Length - 2)
                        {
                            // The last bay gets diagonals only when the bay before it is cleared
                            // with a positive height. They are placed at its far end.
                            if (degagementMaille[i - 1] && hauteurDegagement[i - 1] > 0)
                            {
                                mesPlans.AddEntity(Crabe, X + float.Parse(Lon[OrdreMailles[i] - 1]) / 100f, Y, ZBoucle, 0, true, true, false);
                                mesPlans.AddEntity(Crabe, X + float.Parse(Lon[OrdreMailles[i] - 1]) / 100f, Y + LargeurStructure, ZBoucle, 0, true, true, false);
                            }
                        }
                        else
                        {
                            // In a cleared bay that follows an uncleared one, a single pair is
                            // drawn at the far end, and setting j to boucle ends the level loop
                            // after this one pass.
                            if (degagementMaille[i] && !degagementMaille[i - 1])
                            {
                                if (hauteurDegagement[i] == 0 || hauteurDegagement[i] == 20 || hauteurDegagement[i] == 30 || hauteurDegagement[i] == 40)
                                {
                                    mesPlans.AddEntity(Crabe, X + float.Parse(Lon[OrdreMailles[i] - 1]) / 100f, Y, ZBoucle, 0, true, false, false);
                                    mesPlans.AddEntity(Crabe, X + float.Parse(Lon[OrdreMailles[i] - 1]) / 100f, LargeurStructure, ZBoucle, 0, true, true, false);
                                    // continue skips the ZBoucle decrement, which has no effect
                                    // because the loop ends right after.
                                    j = boucle;
                                    continue;
                                }
                            }
                            else if (degagementMaille[i] && degagementMaille[i - 1])
                            {
                                if (hauteurDegagement[i] == 0 || hauteurDegagement[i] == 20 || hauteurDegagement[i] == 30 || hauteurDegagement[i] == 40)
                                {
                                    mesPlans.AddEntity(Crabe, X, Y, ZBoucle, 0);
                                    mesPlans.AddEntity(Crabe, X, Y + LargeurStructure, ZBoucle, 0);
                                    j = boucle;
                                    continue;
                                }
                            }
                            // In an uncleared bay, the pair goes at the start when the next bay is
                            // cleared, or at the end when the previous one is cleared. The first
                            // pair drawn also moves it to the next clearance when the bay was
                            // marked polyvalent.
                            if (!degagementMaille[i] && degagementMaille[i + 1] && hauteurDegagement[i + 1] > 0)
                            {
                                mesPlans.AddEntity(Crabe, X, Y, ZBoucle, 0);
                                mesPlans.AddEntity(Crabe, X, Y + LargeurStructure, ZBoucle, 0);
                                // The flag is cleared on first use, so it advances by at most one
                                // per bay, however many levels are drawn.
                                if (isPolyvalentSupr)
                                {
                                    isPolyvalentSupr = false;
                                    it++;
                                }
                            }
                            else if (!degagementMaille[i] && degagementMaille[i - 1] && hauteurDegagement[i - 1] > 0)
                            {
                                mesPlans.AddEntity(Crabe, X + float.Parse(Lon[OrdreMailles[i] - 1]) / 100f, Y, ZBoucle, 0, true, true, false);
                                mesPlans.AddEntity(Crabe, X + float.Parse(Lon[OrdreMailles[i] - 1]) / 100f, Y + LargeurStructure, ZBoucle, 0, true, true, false);
                                if (isPolyvalentSupr)
                                {
                                    isPolyvalentSupr = false;
                                    it++;
                                }
                            }
                        }
                    }
                    else
                    {
                        // The polyvalent branch repeats the normal placement rules. The
                        // differences are that the first bay and an uncleared bay followed by a
                        // cleared one draw at the far end.
                        if (i == 0)
                        {
                            if (degagementMaille[i + 1] && hauteurDegagement[i + 1] > 0)
                            {
                                mesPlans.AddEntity(Crabe, X + float.Parse(Lon[OrdreMailles[i] - 1]) / 100f, Y, ZBoucle, 0, true, true, false);
                                mesPlans.AddEntity(Crabe, X + float.Parse(Lon[OrdreMailles[i] - 1]) / 100f, Y + LargeurStructure, ZBoucle, 0, true, true, false);
                            }
                        }
                        else if (i == OrdreMailles.Length - 2)
                        {
                            if (degagementMaille[i - 1] && hauteurDegagement[i - 1] > 0)
                            {
                                mesPlans.AddEntity(Crabe, X + float.Parse(Lon[OrdreMailles[i] - 1]) / 100f, Y, ZBoucle, 0, true, true, false);
                                mesPlans.AddEntity(Crabe, X + float.Parse(Lon[OrdreMailles[i] - 1]) / 100f, Y + LargeurStructure, ZBoucle, 0, true, true, false);
                            }
                        }
                        else
                        {
                            if (degagementMaille[i] && !degagementMaille[i - 1])
                            {
                                if (hauteurDegagement[i] == 0 || hauteurDegagement[i] == 20 || hauteurDegagement[i] == 30 || hauteurDegagement[i] == 40)
                                {
                                    mesPlans.AddEntity(Crabe, X + float.Parse(Lon[OrdreMailles[i] - 1]) / 100f, Y, ZBoucle, 0, true, false, false);
                                    mesPlans.AddEntity(Crabe, X + float.Parse(Lon[OrdreMailles[i] - 1]) / 100f, LargeurStructure, ZBoucle, 0, true, true, false);
                                    j = boucle;
                                    continue;
                                }
                            }
                            else if (degagementMaille[i] && degagementMaille[i - 1])
                            {
                                if (hauteurDegagement[i] == 0 || hauteurDegagement[i] == 20 || hauteurDegagement[i] == 30 || hauteurDegagement[i] == 40)
                                {
                                    mesPlans.AddEntity(Crabe, X, Y, ZBoucle, 0);
                                    mesPlans.AddEntity(Crabe, X, Y + LargeurStructure, ZBoucle, 0);
                                    j = boucle;
                                    continue;
                                }
                            }
                            if (!degagementMaille[i] && degagementMaille[i + 1] && hauteurDegagement[i + 1] > 0)
                            {
                                mesPlans.AddEntity(Crabe, X + float.Parse(Lon[OrdreMailles[i] - 1]) / 100f, Y, ZBoucle, 0, true, true, false);
                                mesPlans.AddEntity(Crabe, X + float.Parse(Lon[OrdreMailles[i] - 1]) / 100f, Y + LargeurStructure, ZBoucle, 0, true, true, false);
                                if (isPolyvalentSupr)
                                {
                                    isPolyvalentSupr = false;
                                    it++;
                                }
                            }
                            else if (!degagementMaille[i] && degagementMaille[i - 1] && hauteurDegagement[i - 1] > 0)
                            {
                                mesPlans.AddEntity(Crabe, X + float.Parse(Lon[OrdreMailles[i] - 1]) / 100f, Y, ZBoucle, 0, true, true, false);
                                mesPlans.AddEntity(Crabe, X + float.Parse(Lon[OrdreMailles[i] - 1]) / 100f, Y + LargeurStructure, ZBoucle, 0, true, true, false);
                                if (isPolyvalentSupr)
                                {
                                    isPolyvalentSupr = false;
                                    it++;
                                }
                            }
                        }
                    }
                    // Each drawn level sits 2 below the one before.
                    ZBoucle -= 2;
                }
                // X moves on by the bay length taken from Lon in metres, so "250" advances 2.5.
                X += float.Parse(Lon[OrdreMailles[i] - 1]) / 100f;
            }
        }

        /// <summary>
        /// Boucle sur le passage pietonnier
        /// </summary>
        private void Tracer_Passage_Pieton()
        {
            // The three passage ledgers hang at 3 above the ground ledger and then 0.5 and 1.0
            // below that.
            float X = 0, Zmoise = 3 + Z_moise_sol;
            float largeurLc = 0;
            int ListeIndex = 0;
            // With orientation 0 and a structure wider than 0.70, the first floor board is offset
            // to 0.3. Otherwise it starts at 0.
            if (LargeurStructure > 0.70f && orientationPP == 0)
                largeurLc = 0.3f;

            // Boucle d'embase le long de la structure
            for (int i = 0; i < OrdreMailles.Length - 1; i++)
            {
                ListeIndex = OrdreMailles[i] - 1;
                // Bays for which IsFileDegagementStab returns true get no upright line at their
                // start. X still advances for them.
                if (IsFileDegagementStab(i) == false)
                {
                    if (orientationPP == 0)
                    {
                        mesPlans.AddEntity("25m300", X, LargeurStructure, Z_dep, 0);
                        mesPlans.AddEntity("25p140", X, LargeurStructure, Zmoise, -90);
                        mesPlans.AddEntity("25pp140", X, 0, Zmoise, 90);
                    }
                    // The upright line at the passage width always gets a base, a base block and a
                    // "25m300" piece. Orientation 0 adds a line on the structure side at
                    // LargeurStructure, and orientation 1 adds the top pieces at the passage
                    // width.
                    mesPlans.AddEntity("SC_Embase", X, LargeurPassagePieton, 0, 0);
                    mesPlans.AddEntity(BlocEmbase, X, LargeurPassagePieton, Z_base, 0);
                    mesPlans.AddEntity("25m300", X, LargeurPassagePieton, Z_dep, 0);
                    if (orientationPP == 1)
                    {
                        mesPlans.AddEntity("25p140", X, LargeurPassagePieton, Zmoise, -90);
                        mesPlans.AddEntity("25pp140", X, LargeurStructure, Zmoise, 90);
                    }
                    // Ledgers and floor boards are left out when IsFileDegagementStabMoise returns
                    // true for the bay. The uprights above are still placed.
                    if (IsFileDegagementStabMoise(i) == false)
                    {
                        mesPlans.AddEntity("lc" + (mailleSizes[ListeIndex] * 100.0f).ToString(), X, LargeurPassagePieton, Zmoise, 0);
                        mesPlans.AddEntity("lc" + (mailleSizes[ListeIndex] * 100.0f).ToString(), X, LargeurPassagePieton, Zmoise - 0.5f, 0);
                        mesPlans.AddEntity("lc" + (mailleSizes[ListeIndex] * 100.0f).ToString(), X, LargeurPassagePieton, Zmoise - 1.0f, 0);
                        if (orientationPP == 0)
                        {
                            mesPlans.AddEntity("lc" + (mailleSizes[ListeIndex] * 100.0f).ToString(), X, LargeurStructure, Zmoise, 0);
                            mesPlans.AddEntity("lc" + (mailleSizes[ListeIndex] * 100.0f).ToString(), X, LargeurStructure, Zmoise - 0.5f, 0);
                            mesPlans.AddEntity("lc" + (mailleSizes[ListeIndex] * 100.0f).ToString(), X, LargeurStructure, Zmoise - 1.0f, 0);
                            // Each bay gets two "pl…70" boards, named from the bay length in
                            // centimetres. For example, a 2.5 bay gives "pl25070".
                            mesPlans.AddEntity("pl" + (mailleSizes[ListeIndex] * 100.0f).ToString() + "70", X, largeurLc, Zmoise, 0);
                            mesPlans.AddEntity("pl" + (mailleSizes[ListeIndex] * 100.0f).ToString() + "70", X, LargeurPassagePieton, Zmoise, 0);
                        }
                        else
                        {
                            mesPlans.AddEntity("lc" + (mailleSizes[ListeIndex] * 100.0f).ToString(), X, 0, Zmoise, 0);
                            mesPlans.AddEntity("lc" + (mailleSizes[ListeIndex] * 100.0f).ToString(), X, 0, Zmoise - 0.5f, 0);
                            mesPlans.AddEntity("lc" + (mailleSizes[ListeIndex] * 100.0f).ToString(), X, 0, Zmoise - 1.0f, 0);
                            mesPlans.AddEntity("pl" + (mailleSizes[ListeIndex] * 100.0f).ToString() + "70", X, largeurLc, Zmoise, 0);
                            mesPlans.AddEntity("pl" + (mailleSizes[ListeIndex] * 100.0f).ToString() + "70", X, 0.7f, Zmoise, 0);
                        }
                    }
                }
                // The X cursor uses mailleSizes, so it stays in step with the ledger names built
                // from the same sizes.
                X += mailleSizes[OrdreMailles[i] - 1];
            }
            // N bays have N + 1 upright lines, so the line at the far end of the last bay is added
            // after the loop, always and without the clearance test.
            if (orientationPP == 0)
            {
                mesPlans.AddEntity("25m300", X, LargeurStructure, Z_dep, 0);
                mesPlans.AddEntity("25p140", X, LargeurStructure, Zmoise, -90);
                mesPlans.AddEntity("25pp140", X, 0, Zmoise, 90);
            }
            mesPlans.AddEntity("SC_Embase", X, LargeurPassagePieton, 0, 0);
            mesPlans.AddEntity(BlocEmbase, X, LargeurPassagePieton, Z_base, 0);
            mesPlans.AddEntity("25m300", X, LargeurPassagePieton, Z_dep, 0);
            if (orientationPP == 1)
            {
                mesPlans.AddEntity("25p140", X, LargeurPassagePieton, Zmoise, -90);
                mesPlans.AddEntity("25pp140", X, LargeurStructure, Zmoise, 90);
            }
            // The ground ledgers and the diagonals are drawn after the uprights and start again
            // from X = 0.
            Tracer_Moise_Sol_Passage_Pieton();
            Tracer_Diagonale_Passage_Pieton();
        }

        /// <summary>
        /// Boucle sur les moises sol du passage pietonnier
        /// </summary>
        private void Tracer_Moise_Sol_Passage_Pieton()
        {
            float X = 0;
            bool[] Cond = new bool[OrdreMailles.Length - 1];
            int ListeIndex = 0;

            // Cond has one entry per bay and marks which bays get ground ledgers. There must be at
            // least one bay, because Cond[0] is written at once.
            if (Moise1sur2 == 0) //1 moise sur 2
            {
                // The first and last bays always get ledgers, even when they are cleared. For
                // example, with 6 bays and none cleared, bays 0, 2, 4 and 5 are marked.
                Cond[0] = Cond[Cond.Length - 1] = true;
                for (int i = 1; i < Cond.Length - 1; i++)
                {
                    if (i % 2 == 0)
                    {
                        // A null degagementMaille counts as no bay being cleared.
                        if (degagementMaille == null || !degagementMaille[i])
                            Cond[i] = true;
                    }
                }
            }
            else
            {
                // In every-bay mode, each bay that is not cleared is marked.
                for (int i = 0; i < Cond.Length; i++)
                {
                    if (degagementMaille == null || !degagementMaille[i])
                        Cond[i] = true;
                }
            }
            #region Traçage des moises sol
            // The lower ledger is named from cmMailleSizes, and the one 1.0 higher from
            // mailleSizes times 100. Both go on the outer side chosen by orientationPP and on the
            // passage side.
            for (int i = 0; i < Cond.Length; i++)
            {
                if (Cond[i])
                {
                    ListeIndex = OrdreMailles[i] - 1;
                    if (orientationPP == 0)
                    {
                        mesPlans.AddEntity("lc" + cmMailleSizes[OrdreMailles[i] - 1].ToString(), X, LargeurStructure, Z_moise_sol, 0);
                        mesPlans.AddEntity("lc" + (mailleSizes[ListeIndex] * 100.0f).ToString(), X, LargeurStructure, Z_moise_sol + 1.0f, 0);
                    }
                    else
                    {
                        mesPlans.AddEntity("lc" + cmMailleSizes[OrdreMailles[i] - 1].ToString(), X, 0, Z_moise_sol, 0);
                        mesPlans.AddEntity("lc" + (mailleSizes[ListeIndex] * 100.0f).ToString(), X, 0, Z_moise_sol + 1.0f, 0);
                    }
                    mesPlans.AddEntity("lc" + cmMailleSizes[OrdreMailles[i] - 1].ToString(), X, LargeurPassagePieton, Z_moise_sol, 0);
                    mesPlans.AddEntity("lc" + (mailleSizes[ListeIndex] * 100.0f).ToString(), X, LargeurPassagePieton, Z_moise_sol + 1.0f, 0);
                }
                // X advances for every bay, marked or not, so the ledgers keep their true
                // positions.
                X += mailleSizes[OrdreMailles[i] - 1];
            }
            #endregion
        }

        /// <summary>
        /// Boucle sur les diagonales du passage pietonnier
        /// </summary>
        private void Tracer_Diagonale_Passage_Pieton()
        {
            float X = 0, XFin = 0;
            bool[] Cond = new bool[OrdreMailles.Length - 1];
            // The one-in-two selection follows the same rules as the ground ledgers: first and
            // last bays forced, even-index bays kept when not cleared.
            if (Diag1sur2 == 0) //1 diagonale sur 2
            {
                Cond[0] = Cond[Cond.Length - 1] = true;
                for (int i = 0; i < Cond.Length - 1; i++)
                {
                    if (i % 2 == 0)
                    {
                        if (degagementMaille == null || !degagementMaille[i])
                            Cond[i] = true;
                    }
                }
            }
            else
            {
                for (int i = 0; i < Cond.Length; i++)
                {
                    if (degagementMaille == null || !degagementMaille[i])
                        Cond[i] = true;
                }
            }
            #region Traçage des Diagonales
            for (int i = 0; i < Cond.Length; i++)
            {
                // XFin is the end of the current bay along the length. It holds the mirrored
                // diagonal, while X holds the start of the bay.
                XFin += mailleSizes[OrdreMailles[i] - 1];
                // On the outer side, the two diagonals are anchored at the end of the bay with the
                // extra flags true, false, false. On the passage side they start at X. Each pair
                // sits at the ground-ledger height and 1.0 above.
                if (Cond[i])
                {
                    if (orientationPP == 0)
                    {
                        if (Constante.societe == "EE")
                        {
                            mesPlans.AddEntity("d" + cmMailleSizes[OrdreMailles[i] - 1].ToString() + "200", XFin, LargeurStructure, Z_moise_sol, 0, true, false, false);
                            mesPlans.AddEntity("d" + cmMailleSizes[OrdreMailles[i] - 1].ToString() + "200", XFin, LargeurStructure, Z_moise_sol + 1.0f, 0, true, false, false);
                        }
                        else
                        {
                            mesPlans.AddEntity("d" + cmMailleSizes[OrdreMailles[i] - 1].ToString() + "200EE", XFin, LargeurStructure, Z_moise_sol, 0, true, false, false);
                            mesPlans.AddEntity("d" + cmMailleSizes[OrdreMailles[i] - 1].ToString() + "200EE", XFin, LargeurStructure, Z_moise_sol + 1.0f, 0, true, false, false);
                        }
                    }
                    else
                    {
                        if (Constante.societe == "EE")
                        {
                            mesPlans.AddEntity("d" + cmMailleSizes[OrdreMailles[i] - 1].ToString() + "200", XFin, 0, Z_moise_sol, 0, true, false, false);
                            mesPlans.AddEntity("d" + cmMailleSizes[OrdreMailles[i] - 1].ToString() + "200", XFin, 0, Z_moise_sol + 1.0f, 0, true, false, false);
                        }
                        else
                        {
                            mesPlans.AddEntity("d" + cmMailleSizes[OrdreMailles[i] - 1].ToString() + "200EE", XFin, 0, Z_moise_sol, 0, true, false, false);
                            mesPlans.AddEntity("d" + cmMailleSizes[OrdreMailles[i] - 1].ToString() + "200EE", XFin, 0, Z_moise_sol + 1.0f, 0, true, false, false);
                        }
                    }

                    // The passage-side diagonals take the same "200" or "200EE" suffix rule,
                    // chosen from Constante.societe.
                    if (Constante.societe == "EE")
                    {
                        mesPlans.AddEntity("d" + cmMailleSizes[OrdreMailles[i] - 1].ToString() + "200", X, LargeurPassagePieton, Z_moise_sol, 0);
                        mesPlans.AddEntity("d" + cmMailleSizes[OrdreMailles[i] - 1].ToString() + "200", X, LargeurPassagePieton, Z_moise_sol + 1.0f, 0);
                    }
                    else
                    {
                        mesPlans.AddEntity("d" + cmMailleSizes[OrdreMailles[i] - 1].ToString() + "200EE", X, LargeurPassagePieton, Z_moise_sol, 0);
                        mesPlans.AddEntity("d" + cmMailleSizes[OrdreMailles[i] - 1].ToString() + "200EE", X, LargeurPassagePieton, Z_moise_sol + 1.0f, 0);
                    }
                }
                // The next bay starts where this one ended, whether or not it was drawn.
                X = XFin;
            }
            #endregion
        }

        /// <summary>
        /// Boucle d'embase pour les stabilisateurs de la structure
        /// </summary>
        private void Tracage_Stabilisateur()
        {
            float X = 0;

            // Stabilisers are drawn in the order left, interior, exterior, right. Each one is
            // independent and guarded by its own active flag.
            if (stabGauche.active)
            {
                X = -stabGauche.largeur;
                Tracer_Stab_Gauche(X, 0);
            }
            if (stabInterieur.active) // ici on boucle sur le pas de la structure en cherchant les endroits ou il faut un stab intérieur
            {
                // Interior stabilisers sit at LargeurStructure plus their own width, turned 180
                // degrees, with one per bay line that IsFileDegagementStab does not exclude.
                X = 0;
                for (int i = 0; i < OrdreMailles.Length - 1; i++)
                {
                    if (IsFileDegagementStab(i) == false)
                    {
                        // ZMD is reset before each call because Tracer_Stab_Int lowers this shared
                        // field by 2 for each level drawn. For example, height 6 and a
                        // ground-ledger height of 0.2 give 4.2.
                        ZMD = stabInterieur.hauteur - 2 + Z_moise_sol;
                        Tracer_Stab_Int(X, LargeurStructure + stabInterieur.largeur, i, 180, IsFileDegagementStabMoise(i));
                    }
                    if (i != OrdreMailles.Length)
                        X += mailleSizes[OrdreMailles[i] - 1];
                }
                // The closing line at the end of the last bay is passed i = -1. This draws the
                // stabiliser without a ledger along the bays, since no bay follows it.
                ZMD = stabInterieur.hauteur - 2 + Z_moise_sol;
                Tracer_Stab_Int(X, LargeurStructure + stabInterieur.largeur, -1, 180, false);
            }

            if (stabExterieur.active) // ici on boucle sur le pas de la structure en cherchant les endroits ou il faut un stab extérieur
            {
                X = 0;
                // Exterior stabilisers mirror the interior ones: they sit at minus their width,
                // with angle 0, and the index of the bay size is passed directly.
                for (int i = 0; i < OrdreMailles.Length - 1; i++)
                {
                    if (IsFileDegagementStab(i) == false)
                    {
                        ZMD = stabExterieur.hauteur - 2 + Z_moise_sol;
                        Tracer_Stab_Ext(X, -stabExterieur.largeur, i, 0, IsFileDegagementStabMoise(i), OrdreMailles[i] - 1);
                    }
                    if (i != OrdreMailles.Length)
                        X += mailleSizes[OrdreMailles[i] - 1];
                }
                ZMD = stabExterieur.hauteur - 2 + Z_moise_sol;
                // The closing exterior line uses i = -1 and idMaille 0. Because i is -1, idMaille
                // is not read.
                Tracer_Stab_Ext(X, -stabExterieur.largeur, -1, 0, false, 0);
            }
            if (stabDroit.active)
            {
                // The right stabiliser sits past the full length of the structure by its own
                // width, facing 180 degrees.
                X = LongueurStructure + stabDroit.largeur;
                Tracer_Stab_Droit(X, 180);
            }
        }

        /// <summary>
        /// Tracage de l'embase pour les stabilisateurs extérieures
        /// </summary>
        /// <param name="X">Coordonnée X de l'embase</param>
        /// <param name="Y">Coordonnée Y de l'embase</param>
        /// <param name="i">Nombre d'itération dans la boucle (-1 => cas spéciale)</param>
        /// <param name="angle">Angle du stabilisateur</param>
        /// <param name="degagement">Condition des dégagements de file</param>
        /// <param name="idMaille">Index de la maille dans la boucle</param>
        private void Tracer_Stab_Ext(float X, float Y, int i, int angle, bool degagement, int idMaille)
        {
            // The ground base and the base block come first. The "25m200" pieces are then stacked
            // from the top down, so the last one sits at Z_dep. For example, pot_200Ext = 2 places
            // them at Z_dep + 2 and Z_dep.
            mesPlans.AddEntity("SC_Embase", X, Y, 0, 0);
            mesPlans.AddEntity(BlocEmbase, X, Y, Z_base, 0);

            // Insertion du rang de départ des crabots
            if (pot_200Ext > 0)
            {
                ZExt = Z_dep + 2 * pot_200Ext;
                for (int j = 0; j < pot_200Ext; j++)
                {
                    ZExt -= 2;
                    mesPlans.AddEntity("25m200", X, Y, ZExt, 0);
                }
            }

            for (int j = 0; j < nb_niv_GC; j++)
            {
                // Levels are drawn only while ZMD stays above 0. Because ZMD is lowered only
                // inside this test, every remaining level is skipped once it reaches 0.
                if (this.ZMD > 0)
                {
                    // The ledger is turned 90 degrees from the stabiliser angle and the diagonal
                    // -90. With angle 0 that gives 90 and -90.
                    mesPlans.AddEntity("lc" + lgStab[stabExterieur.indexLargeur].ToString(), X, Y, ZMD, 90 + angle);

                    if (Constante.societe == "EE")
                        mesPlans.AddEntity("d" + lgStab[stabExterieur.indexLargeur].ToString() + "200", X, Y, ZMD, -90 + angle, true, false, false);
                    else
                        mesPlans.AddEntity("d" + lgStab[stabExterieur.indexLargeur].ToString() + "200EE", X, Y, ZMD, -90 + angle, true, false, false);

                    // The ledger along the bay is added only for a real bay (i not -1) whose
                    // ledgers are not excluded by a clearance. idMaille indexes mailleSizes
                    // directly.
                    if (degagement == false && i != -1)
                        mesPlans.AddEntity("lc" + (mailleSizes[idMaille] * 100.0f).ToString(), X, Y, ZMD, 0);
                    ZMD -= 2;
                }
            }
        }

        /// <summary>
        /// Tracage de l'embase pour les stabilisateurs intérieurs
        /// </summary>
        /// <param name="X">Position X</param>
        /// <param name="Y">Position Y</param>
        /// <param name="i">l'indice de la file</param>
        private void Tracer_Stab_Int(float X, float Y, int i, int angle, bool degagement)
        {
            mesPlans.AddEntity("SC_Embase", X, Y, 0, 0);
            mesPlans.AddEntity(BlocEmbase, X, Y, Z_base, 0);
            if (pot_200Int > 0)
            {
                this.ZInt = Z_dep + 2 * pot_200Int;
                for (int j = 0; j < pot_200Int; j++)
                {
                    ZInt -= 2;
                    mesPlans.AddEntity("25m200", X, Y, ZInt, 0);
                }
            }
            // Interior stabilisers draw fewer levels than the global count, reduced by their
            // height index. The longitudinal ledger looks up the bay size through OrdreMailles[i].
            for (int j = 0; j < nb_niv_GC - stabInterieur.indexHauteur; j++)
            {
                if (this.ZMD > 0)
                {
                    mesPlans.AddEntity("lc" + lgStab[stabInterieur.indexLargeur].ToString(), X, Y, this.ZMD, 90 + angle);

                    if (Constante.societe == "EE")
                        mesPlans.AddEntity("d" + lgStab[stabInterieur.indexLargeur].ToString() + "200", X, Y, this.ZMD, -90 + angle, true, false, false);
                    else
                        mesPlans.AddEntity("d" + lgStab[stabInterieur.indexLargeur].ToString() + "200EE", X, Y, this.ZMD, -90 + angle, true, false, false);

                    // i is a bay position here, not a size index, so it is mapped through
                    // OrdreMailles before mailleSizes is read.
                    if (degagement == false && i != -1)
                        mesPlans.AddEntity("lc" + (mailleSizes[OrdreMailles[i] - 1] * 100.0f).ToString(), X, Y, ZMD, 0);
                    this.ZMD -= 2;
                }
            }
        }

        /// <summary>
        /// Tracage de l'embase d'un stabilisateur de gauche
        /// </summary>
        /// <param name="X">Position X</param>
        /// <param name="angle">Angle du stabilisateur</param>
        private void Tracer_Stab_Gauche(float X, int angle)
        {
            // Insertion d'embase avec crabot
            mesPlans.AddEntity("SC_Embase", X, 0, 0, 0);
            // A left stabiliser is a pair, one at Y 0 and one at LargeurStructure, both at the
            // same X.
            mesPlans.AddEntity("SC_Embase", X, LargeurStructure, 0, 0);
            mesPlans.AddEntity(BlocEmbase, X, 0, Z_base, 0);
            mesPlans.AddEntity(BlocEmbase, X, LargeurStructure, Z_base, 0);
            // ZMD is set here and not by the caller, unlike the interior and exterior stabilisers.
            this.ZMD = stabGauche.hauteur - 2 + Z_moise_sol;
            if (pot_200G > 0)
            {
                ZG = Z_dep + 2 * pot_200G;
                for (int i = 0; i < pot_200G; i++)
                {
                    ZG -= 2;
                    mesPlans.AddEntity("25m200", X, 0, ZG, 0);
                    mesPlans.AddEntity("25m200", X, LargeurStructure, ZG, 0);
                }
            }
            // The left stabiliser draws one more level than it has "25m200" pieces, with no check
            // on ZMD. For example, pot_200G = 2 draws levels at ZMD, ZMD - 2 and ZMD - 4.
            for (int j = 0; j < pot_200G + 1; j++)
            {
                mesPlans.AddEntity("lc" + lgStab[stabGauche.indexLargeur].ToString(), X, 0, ZMD, angle);
                mesPlans.AddEntity("lc" + lgStab[stabGauche.indexLargeur].ToString(), X, LargeurStructure, ZMD, angle);
                // A transverse ledger the width of the structure, turned 90 degrees, ties the two
                // stabilisers at each level.
                mesPlans.AddEntity("lc" + (LargeurStructure * 100.0f).ToString(), X, 0, ZMD, 90);
                if (Constante.societe == "EE")
                {
                    mesPlans.AddEntity("d" + lgStab[stabGauche.indexLargeur].ToString() + "200", X, 0, ZMD, angle);
                    mesPlans.AddEntity("d" + lgStab[stabGauche.indexLargeur].ToString() + "200", X, LargeurStructure, ZMD, angle);
                }
                else
                {
                    mesPlans.AddEntity("d" + lgStab[stabGauche.indexLargeur].ToString() + "200EE", X, 0, ZMD, angle);
                    mesPlans.AddEntity("d" + lgStab[stabGauche.indexLargeur].ToString() + "200EE", X, LargeurStructure, ZMD, angle);
                }

                ZMD -= 2;
            }
        }

        /// <summary>
        /// Tracage d'un stabilisateur à droite de la structure
        /// </summary>
        /// <param name="X">Position X</param>
        /// <param name="angle">Angle du stabilisateur</param>
        private void Tracer_Stab_Droit(float X, int angle)
        {
            // Insertion d'embase avec crabot
            mesPlans.AddEntity("SC_Embase", X, 0, 0, 0);
            mesPlans.AddEntity("SC_Embase", X, LargeurStructure, 0, 0);
            mesPlans.AddEntity(BlocEmbase, X, 0, Z_base, 0);
            mesPlans.AddEntity(BlocEmbase, X, LargeurStructure, Z_base, 0);
            // The right stabiliser builds the same pair as the left one. Its level count comes
            // from nb_niv_GC less its height index, not from its number of "25m200" pieces.
            this.ZMD = stabDroit.hauteur - 2 + Z_moise_sol;
            if (pot_200Dr > 0)
            {
                this.ZDr = Z_dep + 2 * pot_200Dr;
                for (int i = 0; i < pot_200Dr; i++)
                {
                    ZDr -= 2;
                    mesPlans.AddEntity("25m200", X, 0, ZDr, 0);
                    mesPlans.AddEntity("25m200", X, LargeurStructure, ZDr, 0);
                }
            }
            // As on the left, levels are not checked against ZMD > 0, so a large level count can
            // place pieces at or below zero.
            for (int j = 0; j < nb_niv_GC - stabDroit.indexHauteur; j++)
            {
                mesPlans.AddEntity("lc" + lgStab[stabDroit.indexLargeur].ToString(), X, 0, ZMD, angle);
                mesPlans.AddEntity("lc" + lgStab[stabDroit.indexLargeur].ToString(), X, LargeurStructure, ZMD, angle);
                mesPlans.AddEntity("lc" + (LargeurStructure * 100.0f).ToString(), X, 0, ZMD, 90);
                if (Constante.societe == "EE")
                {
                    mesPlans.AddEntity("d" + lgStab[stabDroit.indexLargeur].ToString() + "200", X, 0, ZMD, angle);
                    mesPlans.AddEntity("d" + lgStab[stabDroit.indexLargeur].ToString() + "200", X, LargeurStructure, ZMD, angle);
                }
                else
                {
                    mesPlans.AddEntity("d" + lgStab[stabDroit.indexLargeur].ToString() + "200EE", X, 0, ZMD, angle);
                    mesPlans.AddEntity("d" + lgStab[stabDroit.indexLargeur].ToString() + "200EE", X, LargeurStructure, ZMD, angle);
                }
                ZMD -= 2;
            }
        }
    }
}
