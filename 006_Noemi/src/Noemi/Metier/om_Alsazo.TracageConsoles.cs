using Noemi.Metier;
using System;


namespace Noemi.Metier
{
    public partial class om_Alsazo : om_Multidirectionnel
    {
        /// <summary>
        /// Génération des GC, cornières et consoles du Alsazo
        /// </summary>
        private void Tracage_Console(int NbNivo)
        {          
            // Reused by each of the four passes. It counts the entries of that side's depth array
            // that truncate to a nonzero int, and is reset before the next count.
            int NbConsole = 0;
            //Variables permettant le tracage des goussets des consoles
            float z = Z0;
            float indX = 0;
            // Bracket depth in cm for the current level, with 30 read as 35. Every use divides it
            // by 100, so a 70 cm bracket gives a 0.7 offset from the structure face.
            float decalX = 0;

            string nomBloc = string.Empty, nomBloc2 = string.Empty, nomBlocGCInt = string.Empty, nomBlocGCInt2 = string.Empty;
            string nom = "lc";
            // Built once from the structure width and placed by the G and D passes as the cross
            // rail at the bracket's outer edge. Unlike the per-level names, it does not go through
            // the 30-to-35 substitution.
            string nomBlocCorniereI = nom + (LargeurStructure * 100).ToString();
            // Stays null unless isDegagement is set. It is read only in the clearance branches,
            // which need tabDegagement[i, j] to be true, and that only happens when isDegagement
            // filled the table.
            float[] GCPremierNivo = null;
            bool[,] tabDegagement = new bool[NbNivo, OrdreMailles.Length - 1];

            if (isDegagement)
            {
                
                // Two extra slots because entry i is copied to positions i + 1 and i + 2. Slot 0
                // and any slot that is never written stay 0.
                GCPremierNivo = new float[hauteurDegagement.Length + 2];
                tabDegagement = new bool[NbNivo, OrdreMailles.Length - 1];
                float hauteur = Z0;

                // Example: hauteurDegagement {2500, 0, 0, 1800} (length 4) gives GCPremierNivo {0,
                // 2500, 2500, 0, 1800, 1800}. At i = 0 the value is copied to slots 1 and 2, and i
                // jumps to 2, then to 3 with the loop step, so entries 1 and 2 are never read. At
                // i = 3 the value lands in slots 4 and 5.
                for (int i = 0; i < hauteurDegagement.Length; i++)
                {
                    // Only heights above 1000 are copied. The tests below divide by 1000, so a
                    // copied height is always above 1.0 after conversion, and the other slots
                    // compare as 0.
                    if (hauteurDegagement[i] > 1000)
                    {
                        GCPremierNivo[i + 1] = hauteurDegagement[i];
                        GCPremierNivo[i + 2] = hauteurDegagement[i];
                        i = i + 2;
                    }
                }

                // Per level, hauteur follows the same Z0 - 2*i heights as z in the drawing passes,
                // so tabDegagement[i, j] matches the level the passes draw at row i.
                for (int i = 0; i < NbNivo; i++)
                {
                    for (int j = 0; j < OrdreMailles.Length - 1; j++)
                    {
                        // A bay can be a clearance bay only if degagementMaille flags it.
                        // Unflagged bays are always false and are drawn normally.
                        if (degagementMaille[j] == true)
                        {
                            if (GCPremierNivo[j] / 1000 - 0.03f < hauteur)
                            {
                                if (GCPremierNivo[j] / 1000 < hauteur)
                                {
                                    // Converted height below the level, so the bay is drawn
                                    // normally. Example: 2500 at hauteur 4 gives 2.5 < 4.
                                    tabDegagement[i, j] = false;
                                }
                                else if (GCPremierNivo[j] / 1000 > hauteur && hauteurDegagement[j] != 0 && ConsoleI_cm[i] != 100 && ConsoleE_cm[i] != 100)
                                {
                                    // Converted height within 3 cm above the level. The bay stays
                                    // normal only when hauteurDegagement[j] is nonzero and neither
                                    // ConsoleI_cm nor ConsoleE_cm is 100 at this level. Example:
                                    // 2520 at hauteur 2.5 with depths 70 and 70 gives false.
                                    tabDegagement[i, j] = false;
                                }
                                else
                                {
                                    // Reached when the converted height equals hauteur exactly, or
                                    // when the window case above fails because
                                    // hauteurDegagement[j] is 0 or a side depth is 100.
                                    tabDegagement[i, j] = true;
                                }
                            }
                            else
                            {
                                tabDegagement[i, j] = true;
                            }
                        }
                        else
                        {
                            tabDegagement[i, j] = false;
                        }                       
                    }
                    // Same 2-unit step as z, keeping row i of the table aligned with the drawing
                    // passes.
                    hauteur = hauteur - 2;
                }

            }

            // The count truncates each depth to int, so a fraction such as 0.5 counts as no
            // bracket. A side whose entries all lie strictly between -1 and 1 takes the else
            // branch at the end of the pass.
            foreach (float i in ConsoleG_cm)
            {
                if ((int)i != 0)
                {
                    NbConsole++;
                }
            }
            if (!(NbConsole == 0))
            {
                for (int i = 0; i < NbNivo; i++)
                {
                    nomBloc = "lc" + ConsoleG_cm[i].ToString();
                    nomBloc2 = Tracage_Plancher_Console(ConsoleG_cm[i], LargeurStructure);
                    string nomBloc3 = "pl";
                    float largeurStructureCm = LargeurStructure * 100;
                    nomBloc3 = nomBloc3 + largeurStructureCm.ToString();
                    // nomBlocGCInt holds the depth-based plate name on this side. The D pass uses
                    // the same variable for the width-based plate instead.
                    nomBlocGCInt = "pl" + ConsoleG_cm[i].ToString();
                    decalX = ConsoleG_cm[i];
                    if (decalX == 30) decalX = 35;
                    if (nomBloc.Equals("lc30")) nomBloc = "lc35";
                    if (nomBlocGCInt.Equals("pl30")) nomBlocGCInt = "pl35";
                    if (nomBloc3.Equals("pl30")) nomBloc3 = "pl35";
                    if (!(ConsoleG_cm[i] == 0))
                    {
                        // Two brackets, one at each corner of the x = 0 face (y = 0 and y =
                        // LargeurStructure), rotated 180 so they point toward negative x.
                        mesPlans.AddEntity("25co" + ConsoleG_cm[i].ToString(), 0, 0, z, 180);
                        mesPlans.AddEntity("25co" + ConsoleG_cm[i].ToString(), 0, LargeurStructure, z, 180);
                        // A 30 or 35 cm bracket gets no outer post (potelet) and no spigot with its 1 m
                        // extension.
                        if (decalX != 35)
                        {
                            if (isPotelet)
                            {
                                mesPlans.AddEntity("25pot", -(decalX / 100), 0, z - 0.0139504f, 90);
                                mesPlans.AddEntity("25pot", -(decalX / 100), LargeurStructure, z - 0.0139504f, 90);
                            }
                            else
                            {
                                // Without isPotelet, each corner gets a "25piqm" block plus a
                                // "25m100" block placed 0.25005 above the level.
                                mesPlans.AddEntity("25piqm", -(decalX / 100), 0, z - 0.0139504f, 90);
                                mesPlans.AddEntity("25piqm", -(decalX / 100), LargeurStructure, z - 0.0139504f, 90);
                                mesPlans.AddEntity("25m100", -(decalX / 100), 0, z + 0.25005f, 0);
                                mesPlans.AddEntity("25m100", -(decalX / 100), LargeurStructure, z + 0.25005f, 0);
                            }

                        }
                        if (decalX != 35)
                        {
                            // Cross rails at z + 0.5 and z + 1 along the width at the outer edge,
                            // rotated 90. The width plate goes at the far corner, rotated -90 with
                            // the second flag set, and nomBlocGCInt goes at the near corner.
                            mesPlans.AddEntity(nomBlocCorniereI, -(decalX / 100), 0, z + 0.500f, 90);
                            mesPlans.AddEntity(nomBlocCorniereI, -(decalX / 100), 0, z + 1, 90);
                            mesPlans.AddEntity(nomBloc3, -(decalX / 100), LargeurStructure, z, -90, false, true, false);
                            mesPlans.AddEntity(nomBlocGCInt, -(decalX / 100), 0, z, 0);
                        }
                        else
                        {
                            // For a 35 depth there are no posts, so the cross rails and width
                            // plate sit at x = 0 on the structure face.
                            mesPlans.AddEntity(nomBlocCorniereI, 0, 0, z + 0.500f, 90);
                            mesPlans.AddEntity(nomBlocCorniereI, 0, 0, z + 1, 90);
                            mesPlans.AddEntity(nomBloc3, 0, LargeurStructure, z, -90, false, true, false);
                        }
                        mesPlans.AddEntity(nomBloc, -(decalX / 100), 0, z + 0.500f, 0);
                        mesPlans.AddEntity(nomBloc, -(decalX / 100), 0, z + 1, 0);
                        if (isGC_Int || !(ConsoleI_cm[i] == 0))
                        {
                            mesPlans.AddEntity(nomBloc, -(decalX / 100), LargeurStructure, z + 0.500f, 0);
                            mesPlans.AddEntity(nomBloc, -(decalX / 100), LargeurStructure, z + 1, 0);
                            if (decalX != 35)
                            {
                                // The inner plate at the far corner is rotated 180 with the second
                                // flag set, and is skipped for a 35 depth.
                                mesPlans.AddEntity(nomBlocGCInt, 0, LargeurStructure, z, 180, false, true, false);
                            }
                        }
                        mesPlans.AddEntity(nomBloc2, 0, 0, z, 90);
                    }
                    // z drops for every level, empty ones included, so index and height stay
                    // paired.
                    z = z - 2;
                }

                // The GCCouvreur parts on this side are drawn once, using level 0's depth and
                // heights measured from Z0 rather than from z.
                if (GCCouvreur)
                {
                    nomBloc = "lc" + ConsoleG_cm[0].ToString();
                    if (nomBloc.Equals("lc30")) nomBloc = "lc35";
                    float indice = ConsoleG_cm[0];
                    if (indice == 30) indice = 35;
                    // The outer Bloc_Couvreur blocks are skipped for a 35 depth. With isPotelet
                    // they sit at Z0 + diffCouvreur with the third flag set; otherwise they sit at
                    // Z0 + 1.25.
                    if(indice != 35)
                    {
                        if (isPotelet)
                        {
                            mesPlans.AddEntity(Bloc_Couvreur, -(indice / 100), 0, Z0 + diffCouvreur, 0, false, false, true);
                            mesPlans.AddEntity(Bloc_Couvreur, -(indice / 100), LargeurStructure, Z0 + diffCouvreur, 0, false, false, true);
                        }
                        else
                        {
                            mesPlans.AddEntity(Bloc_Couvreur, -(indice / 100), 0, Z0 + 1.25f, 0);
                            mesPlans.AddEntity(Bloc_Couvreur, -(indice / 100), LargeurStructure, Z0 + 1.25f, 0);
                        }
                    }
                    // Bloc_Moise_Y spans the width at Z0 + 1.5, rotated 90. It sits at the outer
                    // edge, or at x = 0 for a 35 depth.
                    if (indice != 35)
                    {
                        mesPlans.AddEntity(Bloc_Moise_Y, -(indice / 100), 0, Z0 + 1.500f, 90);
                    }
                    else
                    {
                        mesPlans.AddEntity(Bloc_Moise_Y, 0, 0, Z0 + 1.500f, 90);
                    }
                        mesPlans.AddEntity(nomBloc, -(indice / 100), 0, Z0 + 1.500f, 0);
                    if (isGC_Int || !(ConsoleI_cm[0] == 0))
                    {
                        mesPlans.AddEntity(nomBloc, -(indice / 100), LargeurStructure, Z0 + 1.500f, 0);
                    }
                    // An idProtecCouvreur of 2 adds a second row of Bloc_Moise_Y and side rails at
                    // Z0 + 2. Any other value leaves only the Z0 + 1.5 row.
                    if (idProtecCouvreur == 2)
                    {
                        if (indice != 35)
                        {
                            mesPlans.AddEntity(Bloc_Moise_Y, -(indice / 100), 0, Z0 + 2f, 90);
                        }
                        else
                        {
                            mesPlans.AddEntity(Bloc_Moise_Y, 0, 0, Z0 + 2f, 90);
                        }
                        mesPlans.AddEntity(nomBloc, -(indice / 100), 0, Z0 + 2f, 0);
                        if (isGC_Int || !(ConsoleI_cm[0] == 0))
                        {
                            mesPlans.AddEntity(nomBloc, -(indice / 100), LargeurStructure, Z0 + 2f, 0);
                        }
                    }
                }
            }
            else
            {
                // No G brackets. Every entry of ConsoleG_cm truncates to 0 here, so indice lies
                // strictly between -1 and 1 and the two corner Bloc_Couvreur blocks stay within
                // 0.01 of x = 0, at Z0 + 1.25.
                if (GCCouvreur)
                {
                    float indice = ConsoleG_cm[0];
                    if (indice == 30) indice = 35;
                    mesPlans.AddEntity(Bloc_Couvreur, -(indice / 100), 0, Z0 + 1.25f, 0);
                    mesPlans.AddEntity(Bloc_Couvreur, -(indice / 100), LargeurStructure, Z0 + 1.25f, 0);
                }
            }
            NbConsole = 0;
            z = Z0;
            foreach (float i in ConsoleI_cm)
            {
                if ((int)i != 0)
                {
                    NbConsole++;
                }
            }
            if (!(NbConsole == 0))
            {
                // Each level walks the bays along x from 0. Brackets point outward to y =
                // LargeurStructure + decalX / 100, one at the start of each drawn bay plus a
                // closing one after the loop.
                for (int i = 0; i < NbNivo; i++)
                {
                    indX = 0;
                    nomBloc = "lc" + ConsoleI_cm[i].ToString();
                    nomBlocGCInt = "pl" + ConsoleI_cm[i].ToString();
                    decalX = ConsoleI_cm[i];
                    if (decalX == 30) decalX = 35;
                    if (nomBloc.Equals("lc30")) nomBloc = "lc35";
                    if (nomBlocGCInt.Equals("pl30")) nomBlocGCInt = "pl35";
                    for (int j = 0; j < (OrdreMailles.Length - 1); j++)
                    {                            
                        // Both the fill block name and nomBlocGCInt2 depend on the current bay's
                        // length. nomBlocGCInt2 is "pl" followed by the length in cm.
                        nomBloc2 = Tracage_Plancher_Console(ConsoleI_cm[i], mailleSizes[OrdreMailles[j] - 1]);
                        string nomBloc3 = "pl";
                        float longueurMailleCm = mailleSizes[OrdreMailles[j] - 1] * 100;
                        nomBlocGCInt2 = nomBloc3 + longueurMailleCm.ToString();

                        // Normal bay: either degagementMaille is null, in which case || skips the
                        // table, or the table marks this bay as not clearance.
                        if (degagementMaille == null || tabDegagement[i, j] == false)
                        {
                            if (!(ConsoleI_cm[i] == 0))
                            {
                                mesPlans.AddEntity("25co" + ConsoleI_cm[i].ToString(), indX, LargeurStructure, z, 90);
                                // A post goes at a bay start only for the first bay, when j equals
                                // cpt, right after a clearance bay, or for every bay when isGC_Int
                                // is set. j == 0 is tested before tabDegagement[i, j-1], so index
                                // -1 is never read.
                                if (isGC_Int || j == 0 || j == cpt || tabDegagement[i, j-1] == true)
                                {
                                    if (decalX != 35)
                                    {
                                        if (isPotelet)
                                        {
                                            mesPlans.AddEntity("25pot", indX, LargeurStructure + (decalX / 100), z - 0.0139504f, 0);
                                        }
                                        else
                                        {
                                            mesPlans.AddEntity("25piqm", indX, LargeurStructure + (decalX / 100), z - 0.0139504f, 0);
                                            mesPlans.AddEntity("25m100", indX, LargeurStructure + (decalX / 100), z + 0.25005f, 0);
                                        }
                                    }
                                }                                    
                                if(j > 0 && tabDegagement != null && tabDegagement[i, j - 1] == true)
                                {
                                    mesPlans.AddEntity(nomBloc, indX, LargeurStructure + (decalX / 100), z + 0.500f, -90);
                                    mesPlans.AddEntity(nomBloc, indX, LargeurStructure + (decalX / 100), z + 1, -90);
                                    if (decalX != 35)
                                    {
                                        mesPlans.AddEntity(nomBlocGCInt, indX, LargeurStructure + (decalX / 100), z, -90);
                                    }
                                }
                                //Goussets du GC int
                                if (isGC_Int && decalX != 35)
                                {
                                    // With isGC_Int, each bay gets Constante.BlocMoise rails for
                                    // its ordinal at z + 0.5 and z + 1 along the bracket's outer
                                    // line. A plate is placed at the bay's far end (indX + bay
                                    // length), rotated 180.
                                    mesPlans.AddEntity(Constante.BlocMoise[OrdreMailles[j] - 1], indX, LargeurStructure + (decalX / 100), z + 0.500f, 0);
                                    mesPlans.AddEntity(Constante.BlocMoise[OrdreMailles[j] - 1], indX, LargeurStructure + (decalX / 100), z + 1, 0);
                                    mesPlans.AddEntity(nomBlocGCInt2, indX + mailleSizes[OrdreMailles[j] - 1], LargeurStructure + (decalX / 100), z, 180, false, true, false);
                                }
                                else if (isGC_Int && decalX == 35)
                                {
                                    // For a 35 depth the same rails and plate sit on the structure
                                    // face, y = LargeurStructure.
                                    mesPlans.AddEntity(Constante.BlocMoise[OrdreMailles[j] - 1], indX, LargeurStructure, z + 0.500f, 0);
                                    mesPlans.AddEntity(Constante.BlocMoise[OrdreMailles[j] - 1], indX, LargeurStructure, z + 1, 0);
                                    mesPlans.AddEntity(nomBlocGCInt2, indX + mailleSizes[OrdreMailles[j] - 1], LargeurStructure, z, 180, false, true, false);
                                }
                                //Goussets du fond
                                mesPlans.AddEntity(nomBloc2, indX, LargeurStructure, z, 0);
                            }

                            //Tracage du GC du couvreur
                            if (i == 0 && GCCouvreur)
                            {
                                // GCCouvreur parts exist only at level 0. At the first bay,
                                // Bloc_Couvreur goes on the face at Z0 + 1.25, and also at the
                                // outer line at Z0 + diffCouvreur unless the depth is 35.
                                if (j == 0)
                                {
                                    mesPlans.AddEntity(Bloc_Couvreur, indX, LargeurStructure, Z0 + 1.25f, 0);
                                    if (decalX != 35)
                                    {
                                        mesPlans.AddEntity(Bloc_Couvreur, indX, LargeurStructure + (decalX / 100), Z0 + diffCouvreur, 0, false, false, true);
                                    }
                                }
                                //Goussets du Bloc Couvreur     
                                if (isGC_Int && decalX != 35)
                                {
                                    // With isGC_Int and GCCouvreur, every bay gets a Bloc_Couvreur
                                    // at its start on the outer line and BlocMoise rails at Z0 +
                                    // 0.5, 1 and 1.5, plus Z0 + 2 when idProtecCouvreur is 2. This
                                    // does not depend on whether this level's depth is nonzero.
                                    mesPlans.AddEntity(Bloc_Couvreur, indX, LargeurStructure + (decalX / 100), Z0 + diffCouvreur, 0, false, false, true);
                                    mesPlans.AddEntity(Constante.BlocMoise[OrdreMailles[j] - 1], indX, LargeurStructure + (decalX / 100), Z0 + 0.5f, 0);
                                    mesPlans.AddEntity(Constante.BlocMoise[OrdreMailles[j] - 1], indX, LargeurStructure + (decalX / 100), Z0 + 1f, 0);
                                    mesPlans.AddEntity(Constante.BlocMoise[OrdreMailles[j] - 1], indX, LargeurStructure + (decalX / 100), Z0 + 1.5f, 0);
                                    if (idProtecCouvreur == 2)
                                    {
                                        mesPlans.AddEntity(Constante.BlocMoise[OrdreMailles[j] - 1], indX, LargeurStructure + (decalX / 100), Z0 + 2f, 0);
                                    }
                                }
                                else if (isGC_Int && decalX == 35)
                                {
                                    mesPlans.AddEntity(Constante.BlocMoise[OrdreMailles[j] - 1], indX, LargeurStructure, Z0 + 0.5f, 0);
                                    mesPlans.AddEntity(Constante.BlocMoise[OrdreMailles[j] - 1], indX, LargeurStructure, Z0 + 1f, 0);
                                    mesPlans.AddEntity(Constante.BlocMoise[OrdreMailles[j] - 1], indX, LargeurStructure, Z0 + 1.5f, 0);
                                    if (idProtecCouvreur == 2)
                                    {
                                        mesPlans.AddEntity(Constante.BlocMoise[OrdreMailles[j] - 1], indX, LargeurStructure, Z0 + 2f, 0);
                                    }
                                }
                            }

                            if (j == 0 && !(ConsoleI_cm[i] == 0))
                            {
                                // The first bay gets its start rails rotated -90, running from the
                                // face out to the bracket's edge. The plate is skipped for a 35
                                // depth.
                                mesPlans.AddEntity(nomBloc, indX, LargeurStructure + (decalX / 100), z + 0.500f, -90);
                                mesPlans.AddEntity(nomBloc, indX, LargeurStructure + (decalX / 100), z + 1, -90);
                                if (decalX != 35)
                                {
                                    mesPlans.AddEntity(nomBlocGCInt, indX, LargeurStructure + (decalX / 100), z, -90);
                                }
                                //Goussets du Bloc Couvreur
                                if (i == 0 && GCCouvreur)
                                {
                                    // The corresponding GCCouvreur rails at Z0 + 1.5, and at Z0 +
                                    // 2 when idProtecCouvreur is 2.
                                    mesPlans.AddEntity(nomBloc, indX, LargeurStructure + (decalX / 100), Z0 + 1.5f, -90);
                                    if (idProtecCouvreur == 2)
                                    {
                                        mesPlans.AddEntity(nomBloc, indX, LargeurStructure + (decalX / 100), Z0 + 2f, -90);
                                    }
                                }
                            }
                        }
                        else
                        {
                            if (!(ConsoleI_cm[i] == 0) && (j == 0 || tabDegagement[i, j-1] == false))
                            {
                                mesPlans.AddEntity("25co" + ConsoleI_cm[i].ToString(), indX, LargeurStructure, z, 90);
                                if (decalX != 35)
                                {
                                    if (isPotelet)
                                    {                                            
                                        mesPlans.AddEntity("25pot", indX, LargeurStructure + (decalX / 100), z - 0.0139504f, 0);
                                    }
                                    else
                                    {
                                        mesPlans.AddEntity("25piqm", indX, LargeurStructure + (decalX / 100), z - 0.0139504f, 0);
                                        mesPlans.AddEntity("25m100", indX, LargeurStructure + (decalX / 100), z + 0.25005f, 0);
                                    }
                                }
                                // The rail height falls within 3 cm below this level. In that
                                // case, rails and plates are drawn along this bay and the next one
                                // at the face of the structure. The current and next bay lengths come
                                // from OrdreMailles[j] and [j + 1].
                                if (GCPremierNivo[j] / 1000 - 0.03 < z && GCPremierNivo[j] / 1000 > z)
                                {
                                    // Example: z = 2.5 with GCPremierNivo[j] = 2520 gives 2.49 <
                                    // 2.5 and 2.52 > 2.5, so rails and plates cover this bay and
                                    // the next. OrdreMailles[j + 1] always exists because j <
                                    // OrdreMailles.Length - 1.
                                    mesPlans.AddEntity("25m100", indX, LargeurStructure, z + 0.2f, 0);
                                    mesPlans.AddEntity("25m100", indX + mailleSizes[OrdreMailles[j] - 1], LargeurStructure, z + 0.25f, 0);
                                    mesPlans.AddEntity("25m100", indX + mailleSizes[OrdreMailles[j] - 1] + mailleSizes[OrdreMailles[j + 1] - 1], LargeurStructure, z + 0.25f, 0);
                                    mesPlans.AddEntity("lc" + (mailleSizes[OrdreMailles[j] - 1] * 100).ToString(), indX, LargeurStructure, z + 0.500f, 0);
                                    mesPlans.AddEntity("lc" + (mailleSizes[OrdreMailles[j] - 1] * 100).ToString(), indX, LargeurStructure, z + 1, 0);
                                    mesPlans.AddEntity("pl" + (mailleSizes[OrdreMailles[j] - 1] * 100).ToString(), indX + mailleSizes[OrdreMailles[j] - 1], LargeurStructure, z, 180);
                                    mesPlans.AddEntity("lc" + (mailleSizes[OrdreMailles[j + 1] - 1] * 100).ToString(), indX + mailleSizes[OrdreMailles[j] - 1], LargeurStructure, z + 0.500f, 0);
                                    mesPlans.AddEntity("lc" + (mailleSizes[OrdreMailles[j + 1] - 1] * 100).ToString(), indX + mailleSizes[OrdreMailles[j] - 1], LargeurStructure, z + 1, 0);
                                    mesPlans.AddEntity("pl" + (mailleSizes[OrdreMailles[j + 1] - 1] * 100).ToString(), indX + mailleSizes[OrdreMailles[j] - 1] + mailleSizes[OrdreMailles[j + 1] - 1], LargeurStructure, z, 180);
                                }
                                // Start rails of the clearance run at both heights. The plate goes
                                // on the face, rotated 90 with the second flag set, except for a
                                // 35 depth.
                                mesPlans.AddEntity(nomBloc, indX, LargeurStructure + (decalX / 100), z + 0.500f, -90);
                                mesPlans.AddEntity(nomBloc, indX, LargeurStructure + (decalX / 100), z + 1, -90);
                                if (decalX != 35)
                                {
                                    mesPlans.AddEntity(nomBlocGCInt, indX, LargeurStructure, z, 90, false, true, false);
                                }
                            }
                        }
                        //Pour les paramètres des consoles
                        indX = indX + mailleSizes[OrdreMailles[j] - 1];
                    }
                    // After the loop indX equals the sum of the bays walked (5.5 in the example
                    // above). The closing bracket, post, rails and plate go there.
                    if (!(ConsoleI_cm[i] == 0))
                    {
                        mesPlans.AddEntity("25co" + ConsoleI_cm[i].ToString(), indX, LargeurStructure, z, 90);
                        if (decalX != 35)
                        {
                            if (isPotelet)
                            {
                                mesPlans.AddEntity("25pot", indX, LargeurStructure + (decalX / 100), z - 0.0139504f, 0);
                            }
                            else
                            {
                                mesPlans.AddEntity("25piqm", indX, LargeurStructure + (decalX / 100), z - 0.0139504f, 0);
                                mesPlans.AddEntity("25m100", indX, LargeurStructure + (decalX / 100), z + 0.25005f, 0);
                            }
                        }
                        mesPlans.AddEntity(nomBloc, indX, LargeurStructure + (decalX / 100), z + 0.500f, -90);
                        mesPlans.AddEntity(nomBloc, indX, LargeurStructure + (decalX / 100), z + 1, -90);
                        if (decalX != 35)
                        {
                            mesPlans.AddEntity(nomBlocGCInt, indX, LargeurStructure, z, 90, false, true, false);
                        }
                        // At level 0 with GCCouvreur, the end point gets an outer Bloc_Couvreur,
                        // unless the depth is 35, and its rails. The face Bloc_Couvreur at Z0 +
                        // 1.25 is added only when the D side has a bracket at level 0.
                        if(i == 0 && GCCouvreur)
                        {
                            if (decalX != 35)
                            {
                                mesPlans.AddEntity(Bloc_Couvreur, indX, LargeurStructure + (decalX / 100), Z0 + diffCouvreur, 0, false, false, true);
                            }
                            if (ConsoleD_cm[0] != 0)
                            {
                                mesPlans.AddEntity(Bloc_Couvreur, indX, LargeurStructure, Z0 + 1.25f, 0);
                            }
                            mesPlans.AddEntity(nomBloc, indX, LargeurStructure + (decalX / 100), Z0 + 1.5f, -90);
                            if (idProtecCouvreur == 2)
                            {
                                mesPlans.AddEntity(nomBloc, indX, LargeurStructure + (decalX / 100), Z0 + 2f, -90);
                            }
                        }
                    }
                    // Next level down, with the same 2-unit step as the clearance table.
                    z = z - 2;
                }
            }
            else
            {
                if (isGC_Int)
                {
                    float hauteurGC = 0;
                    string nomCorniere = string.Empty;                    

                    if (GCCouvreur)
                    {
                        indX = 0;
                        float indice = ConsoleI_cm[0];
                        if (indice == 30) indice = 35;
                        for (int i = 0; i < (OrdreMailles.Length - 1); i++)
                        {
                            nomCorniere = "lc" + (mailleSizes[OrdreMailles[i] - 1] * 100).ToString();
                            hauteurGC = Z0 + 1;
                            // idProtecCouvreur sets how many rows are drawn, each 0.5 above the
                            // last from Z0 + 1. Example: 2 gives rows at Z0 + 1.5 and Z0 + 2, 1
                            // gives only Z0 + 1.5, and 0 gives none.
                            for (int j = 0; j < idProtecCouvreur; j++)
                            {
                                hauteurGC = hauteurGC + 0.5f;
                                // The top inner depth, indice, gives both the test and the offset.
                                if (indice != 35)
                                {
                                    mesPlans.AddEntity(nomCorniere, indX, LargeurStructure + (indice / 100), hauteurGC, 0);
                                }
                                else
                                {
                                    mesPlans.AddEntity(nomCorniere, indX, LargeurStructure, hauteurGC, 0);
                                }
                            }
                            // Bloc_Couvreur at each bay start and once more at the final indX.
                            // indice comes from ConsoleI_cm[0], which truncates to 0 on this
                            // branch, so the != 35 test holds and the offset stays within 0.01 of
                            // the face.
                            if (indice != 35)
                            {
                                mesPlans.AddEntity(Bloc_Couvreur, indX, LargeurStructure + (indice / 100), Z0 + 1.25f, 0);
                            }
                            indX = indX + mailleSizes[OrdreMailles[i] - 1];
                        }
                        if (indice != 35)
                        {
                            mesPlans.AddEntity(Bloc_Couvreur, indX, LargeurStructure + (indice / 100), Z0 + 1.25f, 0);
                        }
                    }
                }
            }
            // Reset for the E pass along the y = 0 face, where offsets are negative y.
            NbConsole = 0;
            z = Z0;
            foreach (float i in ConsoleE_cm)
            {
                if ((int)i != 0)
                {
                    NbConsole++;
                }
            }
            if (!(NbConsole == 0))
            {
                for (int i = 0; i < NbNivo; i++)
                {
                    indX = 0;
                    nomBloc = "lc" + ConsoleE_cm[i].ToString();
                    nomBlocGCInt = "pl" + ConsoleE_cm[i].ToString();
                    decalX = ConsoleE_cm[i];
                    if (decalX == 30) decalX = 35;
                    if (nomBloc.Equals("lc30")) nomBloc = "lc35";
                    if (nomBlocGCInt.Equals("pl30")) nomBlocGCInt = "pl35";
                    for (int j = 0; j < (OrdreMailles.Length - 1); j++)
                    {
                        nomBloc2 = Tracage_Plancher_Console(ConsoleE_cm[i], mailleSizes[OrdreMailles[j] - 1]);
                        string nomBloc4 = "pl";
                        float longueurMailleCm = mailleSizes[OrdreMailles[j] - 1] * 100;
                        nomBlocGCInt2 = nomBloc4 + longueurMailleCm.ToString();
                        if (degagementMaille == null || tabDegagement[i, j] == false)
                        {
                            if (!(ConsoleE_cm[i] == 0))
                            {
                                mesPlans.AddEntity("25co" + ConsoleE_cm[i].ToString(), indX, 0, z, -90);
                                if (decalX != 35)
                                {
                                    if (isPotelet)
                                    {
                                        mesPlans.AddEntity("25pot", indX, -(decalX / 100), z - 0.0139504f, 0);
                                    }
                                    else
                                    {
                                        mesPlans.AddEntity("25piqm", indX, -(decalX / 100), z - 0.0139504f, 0);
                                        mesPlans.AddEntity("25m100", indX, -(decalX / 100), z + 0.25005f, 0);
                                    }
                                }
                                if(j > 0 && tabDegagement != null && tabDegagement[i,j-1] == true)
                                {
                                    mesPlans.AddEntity(nomBloc, indX, -(decalX / 100), z + 0.500f, 90);
                                    mesPlans.AddEntity(nomBloc, indX, -(decalX / 100), z + 1, 90);
                                    if (decalX != 35)
                                    {
                                        mesPlans.AddEntity(nomBlocGCInt, indX, 0, z, -90);
                                    }
                                }
                                // BlocMoise rails and the bay plate are drawn on every normal bay,
                                // whether or not isGC_Int is set. ConsoleE_cm[i] / 100 equals
                                // decalX / 100 here, because this branch excludes raw values of 30
                                // and 35.
                                if (decalX != 35)
                                {
                                    mesPlans.AddEntity(Constante.BlocMoise[OrdreMailles[j] - 1], indX, -(decalX / 100), z + 0.500f, 0);
                                    mesPlans.AddEntity(Constante.BlocMoise[OrdreMailles[j] - 1], indX, -(decalX / 100), z + 1, 0);
                                    mesPlans.AddEntity(nomBlocGCInt2, indX, -(ConsoleE_cm[i] / 100), z, 0);
                                }
                                else
                                {
                                    mesPlans.AddEntity(Constante.BlocMoise[OrdreMailles[j] - 1], indX, 0, z + 0.500f, 0);
                                    mesPlans.AddEntity(Constante.BlocMoise[OrdreMailles[j] - 1], indX, 0, z + 1, 0);
                                    mesPlans.AddEntity(nomBlocGCInt2, indX, 0, z, 0);
                                }
                                // The fill block from Tracage_Plancher_Console goes at the bay
                                // start on the bracket's outer line.
                                mesPlans.AddEntity(nomBloc2, indX, -(decalX / 100), z, 0);
                            }

                            //Pour le GC du couvreur
                            if (i == 0 && GCCouvreur)
                            {
                                // Level 0 only. Each bay gets an outer Bloc_Couvreur (unless the
                                // depth is 35) and BlocMoise rails at Z0 + 1.5, plus Z0 + 2 when
                                // idProtecCouvreur is 2. The face Bloc_Couvreur is added only at
                                // the first bay.
                                if (decalX != 35)
                                {
                                    mesPlans.AddEntity(Bloc_Couvreur, indX, -(decalX / 100), Z0 + diffCouvreur, 0, false, false, true);
                                }
                                if (j == 0)
                                {
                                    mesPlans.AddEntity(Bloc_Couvreur, indX, 0, Z0 + 1.25f, 0);
                                }
                                if (decalX != 35)
                                {
                                    mesPlans.AddEntity(Constante.BlocMoise[OrdreMailles[j] - 1], indX, -(decalX / 100), Z0 + 1.5f, 0);
                                    if (idProtecCouvreur == 2)
                                    {
                                        mesPlans.AddEntity(Constante.BlocMoise[OrdreMailles[j] - 1], indX, -(decalX / 100), Z0 + 2f, 0);
                                    }
                                }
                                else
                                {
                                    mesPlans.AddEntity(Constante.BlocMoise[OrdreMailles[j] - 1], indX, 0, Z0 + 1.5f, 0);
                                    if (idProtecCouvreur == 2)
                                    {
                                        mesPlans.AddEntity(Constante.BlocMoise[OrdreMailles[j] - 1], indX, 0, Z0 + 2f, 0);
                                    }
                                }
                            }
                            //Goussets du Bloc Couvreur
                            if (j == 0 && !(ConsoleE_cm[i] == 0))
                            {
                                mesPlans.AddEntity(nomBloc, indX, -(decalX / 100), z + 0.500f, 90);
                                mesPlans.AddEntity(nomBloc, indX, -(decalX / 100), z + 1, 90);
                                if (decalX != 35)
                                {
                                    mesPlans.AddEntity(nomBlocGCInt, indX, 0, z, -90);
                                }
                                if (i == 0 && GCCouvreur)
                                {
                                    mesPlans.AddEntity(nomBloc, indX, -(decalX / 100), Z0 + 1.5f, 90);
                                    if (idProtecCouvreur == 2)
                                    {
                                        mesPlans.AddEntity(nomBloc, indX, -(decalX / 100), Z0 + 2f, 90);
                                    }
                                }
                            }
                        }
                        else
                        {
                            if (!(ConsoleE_cm[i] == 0) && (j == 0 || tabDegagement[i, j - 1] == false))
                            {
                                mesPlans.AddEntity("25co" + ConsoleE_cm[i].ToString(), indX, 0, z, -90);
                                if (decalX != 35)
                                {
                                    if (isPotelet)
                                    {
                                        mesPlans.AddEntity("25pot", indX, -(decalX / 100), z - 0.0139504f, 0);
                                    }
                                    else
                                    {
                                        mesPlans.AddEntity("25piqm", indX, -(decalX / 100), z - 0.0139504f, 0);
                                        mesPlans.AddEntity("25m100", indX, -(decalX / 100), z + 0.25005f, 0);
                                    }
                                }
                                if (GCPremierNivo[j] / 1000 - 0.03 < z && GCPremierNivo[j] / 1000 > z)
                                {
                                    mesPlans.AddEntity("lc" + (mailleSizes[OrdreMailles[j] - 1] * 100).ToString(), indX, 0, z + 0.500f, 0);
                                    mesPlans.AddEntity("lc" + (mailleSizes[OrdreMailles[j] - 1] * 100).ToString(), indX, 0, z + 1, 0);
                                    mesPlans.AddEntity("lc" + (mailleSizes[OrdreMailles[j + 1] - 1] * 100).ToString(), indX + mailleSizes[OrdreMailles[j] - 1], 0, z + 0.500f, 0);
                                    mesPlans.AddEntity("lc" + (mailleSizes[OrdreMailles[j + 1] - 1] * 100).ToString(), indX + mailleSizes[OrdreMailles[j] - 1], 0, z + 1, 0);
                                    mesPlans.AddEntity("pl" + (mailleSizes[OrdreMailles[j] - 1] * 100).ToString(), indX, 0, z, 0);
                                    mesPlans.AddEntity("pl" + (mailleSizes[OrdreMailles[j + 1] - 1] * 100).ToString(), indX + mailleSizes[OrdreMailles[j] - 1], 0, z, 0);
                                }
                                mesPlans.AddEntity(nomBloc, indX, -(decalX / 100), z + 0.500f, 90);
                                mesPlans.AddEntity(nomBloc, indX, -(decalX / 100), z + 1, 90);
                                if (decalX != 35)
                                {
                                    mesPlans.AddEntity(nomBlocGCInt, indX, -(decalX / 100), z, 90);
                                }
                            }
                        }
                        //Pour les paramètres des consoles
                        indX = indX + mailleSizes[OrdreMailles[j] - 1];
                    }
                    // The closing bracket at the end of the bays, with its post, plate and rails.
                    if (!(ConsoleE_cm[i] == 0))
                    {
                        mesPlans.AddEntity("25co" + ConsoleE_cm[i].ToString(), indX, 0, z, -90);
                        if (decalX != 35)
                        {
                            if (isPotelet)
                            {
                                mesPlans.AddEntity("25pot", indX, -(decalX / 100), z - 0.0139504f, 0);
                            }
                            else
                            {
                                mesPlans.AddEntity("25piqm", indX, -(decalX / 100), z - 0.0139504f, 0);
                                mesPlans.AddEntity("25m100", indX, -(decalX / 100), z + 0.25005f, 0);
                            }
                        }
                        if (decalX != 35)
                        {
                            mesPlans.AddEntity(nomBlocGCInt, indX, -(decalX / 100), z, 90);
                        }
                        mesPlans.AddEntity(nomBloc, indX, -(decalX / 100), z + 0.500f, 90);
                        mesPlans.AddEntity(nomBloc, indX, -(decalX / 100), z + 1, 90);
                        if (GCCouvreur && i == 0)
                        {
                            if (decalX != 35)
                            {
                                mesPlans.AddEntity(Bloc_Couvreur, indX, -(decalX / 100), Z0 + diffCouvreur, 0, false, false, true);
                            }
                            if (ConsoleD_cm[0] != 0)
                            {
                                mesPlans.AddEntity(Bloc_Couvreur, indX, 0, Z0 + 1.25f, 0);
                            }
                            mesPlans.AddEntity(nomBloc, indX, -(decalX / 100), Z0 + 1.5f, 90);
                            if (idProtecCouvreur == 2)
                            {
                                mesPlans.AddEntity(nomBloc, indX, -(decalX / 100), Z0 + 2f, 90);
                            }
                        }
                    }
                    z = z - 2;
                }
            }
            else
            {
                if (GCCouvreur)
                {
                    indX = 0;
                    float hauteurGC = 0;
                    string nomCorniere = string.Empty;

                    for (int i = 0; i < (OrdreMailles.Length - 1); i++)
                    {
                        nomCorniere = "lc" + (mailleSizes[OrdreMailles[i] - 1] * 100).ToString();
                        hauteurGC = Z0 + 1;
                        for (int j = 0; j < idProtecCouvreur; j++)
                        {
                            hauteurGC = hauteurGC + 0.5f;
                            mesPlans.AddEntity(nomCorniere, indX, Y0, hauteurGC, 0);
                        }                            
                        mesPlans.AddEntity(Bloc_Couvreur, indX, Y0, Z0 + 1.25f, 0);
                        indX = indX + mailleSizes[OrdreMailles[i] - 1];
                    }
                    mesPlans.AddEntity(Bloc_Couvreur, indX, Y0, Z0 + 1.25f, 0);                        
                }
            }
            // Reset for the D pass at x = LongueurStructure, where offsets are positive x.
            NbConsole = 0;
            z = Z0;
            foreach (float i in ConsoleD_cm)
            {
                if ((int)i != 0)
                {
                    NbConsole++;
                }
            }
            if (!(NbConsole == 0))
            {
                for (int i = 0; i < NbNivo; i++)
                {
                    nomBloc = "lc" + ConsoleD_cm[i].ToString();
                    nomBloc2 = Tracage_Plancher_Console(ConsoleD_cm[i], LargeurStructure);
                    string nomBloc3 = "pl";
                    float largeurStructureCm = LargeurStructure * 100;
                    // In this pass nomBlocGCInt is the width plate and nomBlocGCInt2 the depth
                    // plate, the reverse of their roles in the G pass. Both go through the
                    // 30-to-35 substitution.
                    nomBlocGCInt = nomBloc3 + largeurStructureCm.ToString();
                    nomBlocGCInt2 = "pl" + ConsoleD_cm[i].ToString();
                    decalX = ConsoleD_cm[i];
                    if (decalX == 30) decalX = 35;
                    if (nomBloc.Equals("lc30")) nomBloc = "lc35";
                    if (nomBlocGCInt2.Equals("pl30")) nomBlocGCInt2 = "pl35";
                    if (nomBlocGCInt.Equals("pl30")) nomBlocGCInt = "pl35";
                    if (!(ConsoleD_cm[i] == 0))
                    {
                        // Two brackets at the corners of the far end face, with no rotation,
                        // mirroring the 180 used on the G face.
                        mesPlans.AddEntity("25co" + ConsoleD_cm[i].ToString(), LongueurStructure, 0, z, 0);
                        mesPlans.AddEntity("25co" + ConsoleD_cm[i].ToString(), LongueurStructure, LargeurStructure, z, 0);
                        if (decalX != 35)
                        {
                            if(isPotelet)
                            {
                                // Posts at LongueurStructure + decalX / 100. A 70 cm depth puts
                                // them 0.7 past the end face.
                                mesPlans.AddEntity("25pot", LongueurStructure + (decalX / 100), 0, z - 0.0139504f, 90);
                                mesPlans.AddEntity("25pot", LongueurStructure + (decalX / 100), LargeurStructure, z - 0.0139504f, 90);
                            }
                            else
                            {
                                mesPlans.AddEntity("25piqm", LongueurStructure + (decalX / 100), 0, z - 0.0139504f, 90);
                                mesPlans.AddEntity("25piqm", LongueurStructure + (decalX / 100), LargeurStructure, z - 0.0139504f, 90);
                                mesPlans.AddEntity("25m100", LongueurStructure + (decalX / 100), 0, z + 0.25005f, 0);
                                mesPlans.AddEntity("25m100", LongueurStructure + (decalX / 100), LargeurStructure, z + 0.25005f, 0);
                            }
                            
                        }
                        if (decalX != 35)
                        {
                            mesPlans.AddEntity(nomBlocCorniereI, LongueurStructure + (decalX / 100), 0, z + 0.500f, 90);
                            mesPlans.AddEntity(nomBlocCorniereI, LongueurStructure + (decalX / 100), 0, z + 1, 90);
                            mesPlans.AddEntity(nomBlocGCInt, LongueurStructure + (decalX / 100), 0, z, 90);
                            mesPlans.AddEntity(nomBlocGCInt2, LongueurStructure, 0, z, 0);
                        }
                        else
                        {
                            mesPlans.AddEntity(nomBlocCorniereI, LongueurStructure, 0, z + 0.500f, 90);
                            mesPlans.AddEntity(nomBlocCorniereI, LongueurStructure, 0, z + 1, 90);
                            mesPlans.AddEntity(nomBlocGCInt, LongueurStructure, 0, z, 90);
                        }
                        mesPlans.AddEntity(nomBloc, LongueurStructure, 0, z + 0.500f, 0);
                        mesPlans.AddEntity(nomBloc, LongueurStructure, 0, z + 1, 0);
                        if (isGC_Int || !(ConsoleI_cm[i] == 0))
                        {
                            mesPlans.AddEntity(nomBloc, LongueurStructure, LargeurStructure, z + 0.500f, 0);
                            mesPlans.AddEntity(nomBloc, LongueurStructure, LargeurStructure, z + 1, 0);
                            if (decalX != 35)
                            {
                                mesPlans.AddEntity(nomBlocGCInt2, LongueurStructure + (decalX / 100), LargeurStructure, z, 180, false, true, false);
                            }
                        }
                        // Unlike the G pass, the fill block sits at the outer edge plus 0.020.
                        // Example: depth 70 gives x = LongueurStructure + 0.72.
                        mesPlans.AddEntity(nomBloc2, LongueurStructure + 0.020f + (decalX / 100), 0, z, 90);
                    }
                    z = z - 2;
                }
                if (GCCouvreur)
                {
                    float indice = ConsoleD_cm[0];
                    if (indice == 30) indice = 35;
                    nomBloc = "lc" + ConsoleD_cm[0].ToString();
                    if (nomBloc.Equals("lc30")) nomBloc = "lc35";

                    if (indice != 35)
                    {
                        if (isPotelet)
                        {
                            mesPlans.AddEntity(Bloc_Couvreur, LongueurStructure + (indice / 100), 0, Z0 + diffCouvreur, 0, false, false, true);
                            mesPlans.AddEntity(Bloc_Couvreur, LongueurStructure + (indice / 100), LargeurStructure, Z0 + diffCouvreur, 0, false, false, true);
                        }
                        else
                        {
                            mesPlans.AddEntity(Bloc_Couvreur, LongueurStructure + (indice / 100), 0, Z0 + 1.25f, 0);
                            mesPlans.AddEntity(Bloc_Couvreur, LongueurStructure + (indice / 100), LargeurStructure, Z0 + 1.25f, 0);
                        }
                    }
                    if (indice != 35)
                    {
                        mesPlans.AddEntity(Bloc_Moise_Y, LongueurStructure + (indice / 100), 0, Z0 + 1.500f, 90);
                    }
                    else
                    {
                        mesPlans.AddEntity(Bloc_Moise_Y, LongueurStructure, 0, Z0 + 1.500f, 90);
                    }
                    mesPlans.AddEntity(nomBloc, LongueurStructure, 0, Z0 + 1.500f, 0);
                    if (isGC_Int || !(ConsoleI_cm[0] == 0))
                    {
                        mesPlans.AddEntity(nomBloc, LongueurStructure, LargeurStructure, Z0 + 1.500f, 0);
                    }
                    if (idProtecCouvreur == 2)
                    {
                        if (indice != 35)
                        {
                            mesPlans.AddEntity(Bloc_Moise_Y, LongueurStructure + (indice / 100), 0, Z0 + 2f, 90);
                        }
                        else
                        {
                            mesPlans.AddEntity(Bloc_Moise_Y, LongueurStructure, 0, Z0 + 2f, 90);
                        }
                        mesPlans.AddEntity(nomBloc, LongueurStructure, 0, Z0 + 2f, 0);
                        if (isGC_Int || !(ConsoleI_cm[0] == 0))
                        {
                            mesPlans.AddEntity(nomBloc, LongueurStructure, LargeurStructure, Z0 + 2f, 0);
                        }
                    }
                }
            }
            else
            {
                // No D brackets: the two corner Bloc_Couvreur blocks sit directly on the end face
                // at Z0 + 1.25.
                if (GCCouvreur)
                {
                    mesPlans.AddEntity(Bloc_Couvreur, LongueurStructure, 0, Z0 + 1.25f, 0);
                    mesPlans.AddEntity(Bloc_Couvreur, LongueurStructure, LargeurStructure, Z0 + 1.25f, 0);
                }

            }
        }
    }
}
