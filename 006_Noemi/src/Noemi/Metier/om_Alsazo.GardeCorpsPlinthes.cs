/*
 * Places guard rails, toe boards, roofer protection and diagonals for scaffold bays into mesPlans,
 * as part of the partial class om_Alsazo. Most methods handle the current bay only. They read
 * shared bay state (indexMaille, cpt, X1/X2, Y0/Y1, Z0, TypeMaille), get a level count from a
 * helper, then walk down from a starting height in steps of 2 per level, calling AddEntity with a
 * block name, a position and a rotation angle. The per-level console arrays (ConsoleE_cm,
 * ConsoleI_cm, ConsoleG_cm, ConsoleD_cm) suppress a piece at a level where their entry is nonzero.
 * The bay fields must be set before each call, because every method reads them directly.
 */
using System;

namespace Noemi.Metier
{
    public partial class om_Alsazo : om_Multidirectionnel
    {
        /// <summary>
        /// Tracage Protection Chargée en Y
        /// </summary>
        /// <param name="Bloc_Moise"></param>
        private void Tracer_Garde_Corps_Y(string Bloc_Moise)
        {
            // Level i is drawn at Z0 - 2i, so the first level is at Z0 itself.
            float Z = Z0;

            // This count also bounds the index into ConsoleG_cm and ConsoleD_cm, so either array,
            // when not null, needs at least Nb_Niv entries.
            int Nb_Niv = NombreNiveauGCY();
            
            // PASSERELLE D'ACCES
            if (indexMaille == 0 || indexMaille == cpt)
            {
                // At the first bay (indexMaille 0) and the last bay (cpt), each level gets two
                // rails, at +0.5 and +1.0 above it, rotated 90 at Y0.
                for (int i = 0; i < Nb_Niv; i++)
                {
                    // && binds tighter than ||, so this reads as (first bay with a free left
                    // console) or (last bay with a free right console).
                    if ((indexMaille == 0 && (ConsoleG_cm == null || ConsoleG_cm[i] == 0)) 
                        || indexMaille == cpt && (ConsoleD_cm == null || ConsoleD_cm[i] == 0))
                    {
                        mesPlans.AddEntity(Bloc_Moise, X1, Y0, Z + 0.5f, 90);
                        mesPlans.AddEntity(Bloc_Moise, X1, Y0, Z + 1.0f, 90);
                    }
                    // Z drops even on a skipped level, so heights do not shift. With Z0 = 6, the
                    // rails go at 6.5/7.0, then 4.5/5.0, then 2.5/3.0.
                    Z -= 2f;
                }
            }
            // GARDE-CORPS CHARGES EN Y
            else if (IsFileDegagementGCY()
                && this.idPlancherTousNiv == 0
                )
            {
                // Clearance bays start from Z_GCY() instead of Z0 and ignore the consoles. They
                // are drawn only when idPlancherTousNiv is 0.
                Z = Z_GCY();

                for (int i = 0; i < Nb_Niv; i++)
                {
                    mesPlans.AddEntity(Bloc_Moise, X1, Y0, Z + 0.5f, 90);
                    mesPlans.AddEntity(Bloc_Moise, X1, Y0, Z + 1.0f, 90);
                    Z -= 2f;
                }
            }

        }

        /// <summary>
        /// Tracage de la protection charge en X sans moise
        /// </summary>
        /// <param name="Bloc_Moise"></param>
        private void Tracer_Garde_Corps_X_Sans_Moise(string Bloc_Moise)
        {
            // Same drawing with no vertical offset.
            Tracer_Garde_Corps_X_Sans_Moise(Bloc_Moise, 0);
        }
        /// <summary>
        /// Tracage de la protection charge en X sans moise
        /// </summary>
        /// <param name="Bloc_Moise"></param>
        private void Tracer_Garde_Corps_X_Sans_Moise(string Bloc_Moise, float decalageZ)
        {
            // Levels come from NombreNiveauPlancher here, not from the Y-side count.
            float Z = Z0;
            int Nb_Niv = NombreNiveauPlancher();

            // On a clearance bay with idTypeGC above 1, the lowest level is taken out of the
            // normal loop and gets the lc pieces after it instead.
            if (this.degagementMaille != null
                && this.idTypeGC > 1
                && this.degagementMaille[indexMaille])
            {
                Nb_Niv -= 1;

            }

            for (int i = 0; i < Nb_Niv; i++)
            {
                // The outer rail on level i is skipped when ConsoleE_cm has a nonzero entry for
                // that level.
                if (ConsoleE_cm == null || (ConsoleE_cm != null && ConsoleE_cm[i] == 0))
                {
                    mesPlans.AddEntity(Bloc_Moise, X1, Y0, Z + decalageZ, 0);
                    // Moises horizontaux pour les gardes corps intermediaires à partir du deuxieme niveau
                    if (idTypeGC != 2
                        && OrdreAcces[indexMaille]
                        && isGC1m50
                        && (Z + 1.5f) < HauteurPlancher + 1f)
                    {
                        // The extra member at +1.5 uses the bay-type block from
                        // Constante.BlocMoise, not Bloc_Moise. The bound Z + 1.5 < HauteurPlancher
                        // + 1 means Z < HauteurPlancher - 0.5. With HauteurPlancher 2, Z = 0
                        // passes and Z = 2 does not. The outer side also requires isGC1m50.
                        mesPlans.AddEntity(Constante.BlocMoise[TypeMaille], X1, Y0, Z + 1.5f, 0);
                    }
                }

                // Inner rails along Y1 are drawn only when isGC_Int is set, and are filtered by
                // ConsoleI_cm.
                if (isGC_Int)
                {
                    if (ConsoleI_cm == null || (ConsoleI_cm != null && ConsoleI_cm[i] == 0))
                    {
                        mesPlans.AddEntity(Bloc_Moise, X1, Y1, Z + decalageZ, 0, false, true, false);
                        // Moises horizontaux pour les gardes corps intermediaires à partir du deuxieme niveau
                        if (idTypeGC != 2
                            && OrdreAcces[indexMaille]
                            && (Z + 1.5f) < HauteurPlancher + 1f)
                        {
                            // Unlike the outer side, this inner +1.5 member does not test
                            // isGC1m50.
                            mesPlans.AddEntity(Constante.BlocMoise[TypeMaille], X1, Y1, Z + 1.5f, 0);
                        }
                    }
                }
                Z -= 2f;
            }

            // After the loop, Z sits one step below the last drawn level, which is the level
            // removed earlier. With Z0 = 6 and three floor levels, the loop draws at 6 and 4, and
            // the lc pieces go at 2.5 and 3.0, without decalageZ.
            if (this.degagementMaille != null
                && this.idTypeGC > 1
               && this.degagementMaille[indexMaille])
            {
                // The block name is lc followed by the bay size times 100, so a size of 2 gives
                // lc200.
                mesPlans.AddEntity("lc" + (mailleSizes[TypeMaille] * 100).ToString(),
                    X1, Y0, Z + 0.5f, 0);
                mesPlans.AddEntity("lc" + (mailleSizes[TypeMaille] * 100).ToString(),
                    X1, Y0, Z + 1.0f, 0);
                if (isGC_Int)
                {
                    mesPlans.AddEntity("lc" + (mailleSizes[TypeMaille] * 100).ToString(),
                        X1, Y1, Z + 0.5f, 0);
                    mesPlans.AddEntity("lc" + (mailleSizes[TypeMaille] * 100).ToString(),
                        X1, Y1, Z + 1.0f, 0);
                }
            }

        }
        /// <summary>
        /// Tracage de la protection charge en Y sans moise
        /// </summary>
        /// <param name="Bloc_Moise"></param>
        private void Tracer_Garde_Corps_Y_Sans_Moise(string Bloc_Moise)
        {
            // Same drawing with no vertical offset.
            Tracer_Garde_Corps_Y_Sans_Moise(Bloc_Moise, 0);
        }
        /// <summary>
        /// Tracage de la protection charge en Y sans moise
        /// </summary>
        /// <param name="Bloc_Moise"></param>
        private void Tracer_Garde_Corps_Y_Sans_Moise(string Bloc_Moise, float decalageZ)
        {
            float Z = Z0;
            // PASSERELLE D'ACCES
            if (indexMaille == 0 || indexMaille == cpt)
            {
                // The level count is re-evaluated on every iteration. Each level gets a single
                // rail here, not two.
                for (int i = 0; i < NombreNiveauGCY(); i++)
                {
                    // The first bay draws at Y1 rotated -90 and the last bay at Y0 rotated 90. If
                    // the first bay's left console is occupied, the test falls through to the
                    // last-bay branch.
                    if (indexMaille == 0
                        && (ConsoleG_cm == null || ConsoleG_cm[i] == 0))
                    {
                        mesPlans.AddEntity(Bloc_Moise, X1, Y1, Z + decalageZ, -90);

                    }
                    else if (indexMaille == cpt
                        && (ConsoleD_cm == null || ConsoleD_cm[i] == 0))
                    {
                        mesPlans.AddEntity(Bloc_Moise, X1, Y0, Z + decalageZ, 90);
                    }
                    Z -= 2f;
                }
            }
            // GARDE-CORPS CHARGES EN Y
            else if (IsFileDegagementGCY())
            {
                // Clearance bays start from Z_GCY() and have no console filtering.
                Z = Z_GCY();

                for (int i = 0; i < NombreNiveauGCY(); i++)
                {

                    // This reads the previous bay's flag, which is in range because index 0 is
                    // handled above. degagementMaille must not be null here. A clearance bay that
                    // follows a non-clearance bay gets its rail at Y0 rotated 90; any other
                    // clearance bay gets it at Y1 rotated -90.
                    if (degagementMaille[indexMaille]
                        && !degagementMaille[indexMaille - 1])
                    {
                        mesPlans.AddEntity(Bloc_Moise, X1, Y0, Z + decalageZ, 90);
                    }
                    else
                    {

                        mesPlans.AddEntity(Bloc_Moise, X1, Y1, Z + decalageZ, -90);
                    }

                    Z -= 2f;
                }
            }
        }

        /// <summary>
        /// Tracage Protection charge en X
        /// </summary>
        /// <param name="Bloc_Moise"></param>
        private void Tracer_ProtecCouvreur_X(string Bloc_Moise)
        { // 28310

            // Only the top level (console index 0) is considered. The piece goes at Z0 + 1.5, with
            // a second one at Z0 + 2 when idProtecCouvreur is 2.
            if (ConsoleE_cm == null || ConsoleE_cm[0] == 0)
            {
                mesPlans.AddEntity(Bloc_Moise, X1, Y0, Z0 + 1.5f, 0);
                if (idProtecCouvreur == 2)
                {
                    mesPlans.AddEntity(Bloc_Moise, X1, Y0, Z0 + 2f, 0);
                }
            }

            // The inner side at Y1 follows the same rule, filtered by ConsoleI_cm.
            if (isGC_Int)
            {
                if (ConsoleI_cm == null || ConsoleI_cm[0] == 0)
                {
                    mesPlans.AddEntity(Bloc_Moise, X1, Y1, Z0 + 1.5f, 0);
                    if (idProtecCouvreur == 2)
                    {
                        mesPlans.AddEntity(Bloc_Moise, X1, Y1, Z0 + 2f, 0);
                    }

                }

            }

        }
        /// <summary>
        /// Roofer protection on the Y sides, drawn only for the first bay (left console) or the
        /// last bay (right console), both at Y0 rotated 90, with the same heights as the X version.
        /// </summary>
        private void Tracer_ProtecCouvreur_Y(string Bloc_Moise)
        {
            // PASSERELLE D'ACCES
            if (indexMaille == 0
                && (ConsoleG_cm == null || ConsoleG_cm[0] == 0))
            {
                mesPlans.AddEntity(Bloc_Moise, X1, Y0, Z0 + 1.5f, 90);
                if (idProtecCouvreur == 2)
                {
                    mesPlans.AddEntity(Bloc_Moise, X1, Y0, Z0 + 2f, 90);
                }
            }
            else if (indexMaille == cpt)
            {
                if (ConsoleD_cm == null || ConsoleD_cm[0] == 0)
                {
                    mesPlans.AddEntity(Bloc_Moise, X1, Y0, Z0 + 1.5f, 90);
                    if (idProtecCouvreur == 2)
                    {
                        mesPlans.AddEntity(Bloc_Moise, X1, Y0, Z0 + 2f, 90);
                    }
                }
            }
        }

        /// <summary>
        /// Tracage Plinthe en X
        /// </summary>
        /// <param name="Bloc_PlintheX"></param>
        private void Tracer_Plinthe_X(string Bloc_PlintheX)
        {
            float Z = Z0;
            // The level count comes from NombreNiveauMoiseX.
            int Nb_Niv = NombreNiveauMoiseX();

            // When there is a floor on every level and the bay is not an access bay, only the top
            // level gets a toe board.
            if (this.idPlancherTousNiv == 1
                && !OrdreAcces[indexMaille]) // 27070
            {
                Nb_Niv = 1;
            }
            for (int i = 0; i < Nb_Niv; i++)
            {
                // Levels at or below height 0 are skipped. With Z0 = 4, the levels at 4 and 2 get
                // boards and the one at 0 does not.
                if (Z > 0)
                {
                    if (ConsoleE_cm == null || (ConsoleE_cm != null && ConsoleE_cm[i] == 0))
                    {
                        mesPlans.AddEntity(Bloc_PlintheX, X1, Y0, Z, 0);
                    }
                    if (isGC_Int)
                    {
                        if (ConsoleI_cm == null || ConsoleI_cm[i] == 0)
                        {
                            // The inner board is placed from X2 rather than X1, with different
                            // AddEntity flags.
                            mesPlans.AddEntity(Bloc_PlintheX, X2, Y1, Z, 0, true, false, false);
                        }
                    }
                }
                Z -= 2f;
            }

        }

        /// <summary>
        /// Tracage Plinthe en Y
        /// </summary>
        private void Tracer_Plinthe_Y()
        {
            float Z = Z0;
            // Nb_Niv drives the first/last-bay loop and Nb_Niv2 drives the clearance loop.
            int Nb_Niv = NombreNiveauGCY();
            int Nb_Niv2 = Nb_Niv; // pour rester sur un meme index en maille biais
            if (this.idPlancherTousNiv == 1
               && !OrdreAcces[indexMaille])
            {
                // indique que si le niveau avant est aussi à la terre
                // alors on ne réduit pas l'index max
                // car il fat avoir une note GC#1m50 fixé au plancher
                if (indexMaille != 0
                    && !OrdreAcces[indexMaille - 1])
                {
                    // If the previous bay is also not an access bay, the end bays keep only the
                    // top level and clearance bays get no toe boards.
                    Nb_Niv = 1;
                    Nb_Niv2 = 0;
                }

                else if (indexMaille == 0
                     && !OrdreAcces[indexMaille])
                {
                    // The first bay has no previous bay, so it is reduced on its own access flag
                    // alone.
                    Nb_Niv = 1;
                    Nb_Niv2 = 0;
                }
            }
            // PASSERELLE D'ACCES
            if (indexMaille == 0 || indexMaille == cpt)
            {
                for (int i = 0; i < Nb_Niv; i++)
                {
                    if (indexMaille == 0 &&
                        (ConsoleG_cm == null || ConsoleG_cm[i] == 0))
                    {

                        // Uses the Bloc_Plinthe_Y field, not a parameter. The placement mirrors
                        // the Y rails: Y1 at -90 for the first bay, Y0 at 90 for the last.
                        mesPlans.AddEntity(Bloc_Plinthe_Y, X1, Y1, Z, -90);

                    }
                    else if (indexMaille == cpt &&
                        (ConsoleD_cm == null || ConsoleD_cm[i] == 0))
                    {
                        mesPlans.AddEntity(Bloc_Plinthe_Y, X1, Y0, Z, 90);
                    }
                    Z -= 2f;
                }
            }
            // GARDE-CORPS CHARGES EN Y
            else if (IsFileDegagementGCY()
                && this.idPlancherTousNiv == 0
                )
            {
                // Clearance toe boards start from Z_GCY() and use the same Y0/Y1 choice as the Y
                // rails.
                Z = Z_GCY();

                for (int i = 0; i < Nb_Niv2; i++)
                {
                    if (degagementMaille[indexMaille]
                        && !degagementMaille[indexMaille - 1])
                    {
                        mesPlans.AddEntity(Bloc_Plinthe_Y, X1, Y0, Z, 90);
                    }
                    else
                    {
                        mesPlans.AddEntity(Bloc_Plinthe_Y, X1, Y1, Z, -90);
                    }

                    Z -= 2f;
                }
            }

        }

        /// <summary>
        /// Unlike the other methods, this one walks the whole run of bays itself from X = 0. It
        /// draws toe boards and rails along access bays, plus end closures across the structure.
        /// </summary>
        private void TracerPlinteMoiseAcces()
        {
            bool finACces = false;
            // The last element of OrdreAcces is never checked. With a length of 4, only indices 0
            // to 2 can enable drawing.
            for (int i = 0; i < OrdreAcces.Length - 1; i++)
            {
                if (OrdreAcces[i] == true)
                {
                    finACces = true;
                }
            }
            if (finACces)
            {
                float plintheX = 0;
                float plintheZ;
                float plintheY = 0;
                float plintheYStruct;
                string E_Mailles = string.Empty;
                string Ee_Mailles = string.Empty;
                string E_4m = string.Empty;
                string Ee_4m = string.Empty;
                // gc1m50 is local and set only by the width test; isGC1m50 is a separate field.
                bool gc1m50 = false;
                // Bloc_2_pls_Y
                for (int i = 0; i < OrdreMailles.Length - 1; i++)
                {
                    // This loop covers OrdreMailles.Length - 1 bays and indexes OrdreAcces with
                    // the same i. The Y position is reset to Y0 for each bay before the width
                    // test.
                    plintheY = Y0;
                    // Drawing starts one level below the top and covers nb_niv_GC - 1 levels.
                    plintheZ = Z0 - 2;
                    int nb_niv_x = nb_niv_GC - 1;
                    // Entries in OrdreMailles are 1-based bay types, so one is subtracted to index
                    // Constante.BlocMoise, cmMailleSizes and mailleSizes.
                    int ind = OrdreMailles[i] - 1;

                    E_Mailles = Constante.BlocMoise[ind];
                    Ee_Mailles = "pl" + cmMailleSizes[ind];
                    E_4m = Bloc_Moise_Y;
                    Ee_4m = "pl" + (LargeurStructure * 100).ToString();

                    // This is the far X end of the bay, used to place the inner toe board rotated
                    // 180. With plintheX 2 and an entry of 200, it is 4.
                    plintheYStruct = cmMailleSizes[ind] / 100f + plintheX;

                    // For structures wider than 1.50, the end closure rails move to Y1 - 0.7 and
                    // use fixed block names. gc1m50 is then set, and since it is never reset, it
                    // stays true for all later bays.
                    if (LargeurStructure > 1.50f)
                    {
                        plintheY = Y1 - 0.7f; // autre plinthe avec bord arrondi en hauteur (70) - 
                        E_4m = "lc70";
                        if (Constante.societe == "EE")
                        {
                            Ee_4m = "pl70";

                        }
                        else
                        {
                            Ee_4m = "pla65";
                        }
                        gc1m50 = true;
                    }
                    for (int j = 0; j < nb_niv_GC - 1; j++)
                    {
                        // An access bay gets a toe board at the level and rails at +0.5 and +1
                        // along Y0 (or the shifted Y), plus +1.5 when isGC1m50 is set. The same
                        // set is drawn along Y1 when isGC_Int is set.
                        if (OrdreAcces[i])
                        {
                            mesPlans.AddEntity(Ee_Mailles, plintheX, plintheY, plintheZ, 0);
                            mesPlans.AddEntity(E_Mailles, plintheX, plintheY, plintheZ + 0.5f, 0);
                            mesPlans.AddEntity(E_Mailles, plintheX, plintheY, plintheZ + 1, 0);

                            if (isGC1m50)
                            {
                                mesPlans.AddEntity(E_Mailles, plintheX, plintheY, plintheZ + 1.50f, 0);
                            }
                            //plinthe interm
                            if (isGC_Int)
                            {
                                mesPlans.AddEntity(Ee_Mailles, plintheYStruct, Y1, plintheZ, 180);
                                mesPlans.AddEntity(E_Mailles, plintheX, Y1, plintheZ + 0.5f, 0);
                                mesPlans.AddEntity(E_Mailles, plintheX, Y1, plintheZ + 1, 0);
                                if (isGC1m50)
                                {
                                    mesPlans.AddEntity(E_Mailles, plintheX, Y1, plintheZ + 1.5f, 0);
                                }

                            }
                        }

                        // End closures are drawn at the bay's start X for an access bay, and for
                        // the bay right after an access bay, so both ends of an access run are
                        // closed. With OrdreAcces [false, true, false], bay 1 closes its start and
                        // bay 2 closes at its own start, which is bay 1's end.
                        if (OrdreAcces[i])
                        {
                            mesPlans.AddEntity(Ee_4m, plintheX, Y1, plintheZ, 270);
                            mesPlans.AddEntity(E_4m, plintheX, plintheY, plintheZ + 0.5f, 90);
                            mesPlans.AddEntity(E_4m, plintheX, plintheY, plintheZ + 1, 90);
                            if (gc1m50)
                            {
                                mesPlans.AddEntity("25pot", plintheX, plintheY, plintheZ - 0.0139504f, 0);
                                mesPlans.AddEntity("25df", plintheX, plintheY, plintheZ + 1.585f, 0, false, false, true);
                            }
                        }

                        else if (i > 0 && OrdreAcces[i - 1])
                        {
                            mesPlans.AddEntity(Ee_4m, plintheX, Y1, plintheZ, 270);
                            mesPlans.AddEntity(E_4m, plintheX, plintheY, plintheZ + 0.5f, 90);
                            mesPlans.AddEntity(E_4m, plintheX, plintheY, plintheZ + 1, 90);
                            if (gc1m50)
                            {
                                mesPlans.AddEntity("25pot", plintheX, plintheY, plintheZ - 0.0139504f, 0);
                                mesPlans.AddEntity("25df", plintheX, plintheY, plintheZ + 1.585f, 0, false, false, true);
                            }
                        }


                        plintheZ -= 2;

                    }

                    // plintheX accumulates bay sizes, so it becomes the start X of the next bay
                    // and, after the loop, the end of the run.
                    plintheX += mailleSizes[ind];
                }
                // si ordrac accès en derniere Axe
                if (OrdreAcces[OrdreMailles.Length - 2]) 
                {
                    // If the last bay in the loop is an access bay, no later bay closes its far
                    // end, so it is closed here at the final plintheX. This uses the names and Y
                    // left over from the last iteration.
                    plintheZ = Z0 - 2;
                    for (int i = 0; i < nb_niv_GC - 1; i++)
                    {
                        mesPlans.AddEntity(Ee_4m, plintheX, Y1, plintheZ, 270);
                        mesPlans.AddEntity(E_4m, plintheX, plintheY, plintheZ + 0.5f, 90);
                        mesPlans.AddEntity(E_4m, plintheX, plintheY, plintheZ + 1, 90);
                        if (gc1m50)
                        {
                            mesPlans.AddEntity("25pot", plintheX, plintheY, plintheZ - 0.0139504f, 0);
                            mesPlans.AddEntity("25df", plintheX, plintheY, plintheZ + 1.585f, 0, false, false, true);
                        }

                        plintheZ -= 2;

                    }
                }
            }
        }

        /// <summary>
        /// Tracage Diagonales sur Flan
        /// </summary>
        private void Tracer_Diagonale_Flan()
        {
            // Diagonals on the side run down from Z0 over nb_niv_GC levels.
            float Z = Z0;
            float Nb_Niv = nb_niv_GC;
            
            // Below height 2, a single diagonal goes at z_diago_1erNiv and the loop is disabled.
            // The first bay uses different AddEntity flags.
            if (Z0 < 2)
            {
                Nb_Niv = 0f;
                if (indexMaille == 0)
                {
                    mesPlans.AddEntity(Diago_y, X1, Y0, z_diago_1erNiv, 90, false, true, false);
                }
                else
                {
                    mesPlans.AddEntity(Diago_y, X1, Y0, z_diago_1erNiv, 90);
                }
            }

            if (isPassagePieton)
            {
                // A pedestrian passage replaces the level count, even after the low-height case
                // set it to 0.
                Nb_Niv = Nb_Niveau_PassagePieton() - 1;
            }
            for (int i = 0; i < Nb_Niv; i++)
            {
                // Z drops before drawing, so the first diagonal sits at Z0 - 2. Outside passages,
                // the last one moves to z_diago_1erNiv. With Z0 = 6 and 3 levels, the diagonals go
                // at 4, 2 and z_diago_1erNiv.
                Z -= 2f;
                if ((Nb_Niv == 1f && !isPassagePieton) ||
                    (i == Nb_Niv - 1f && !isPassagePieton)) { Z = z_diago_1erNiv; }
                mesPlans.AddEntity(Diago_y, X1, Y0, Z, 90);
            }
            
        }

        /// <summary>
        /// Tracage Diagonale sur Palee
        /// </summary>
        private void Tracer_Diagonale_Palee()
        {
            string Bloc_Diago;

            // The block name is d, then the bay size times 100, then 200, with a suffix that
            // depends on Constante.societe.
            if (Constante.societe == "EE")
            {
                Bloc_Diago = "d" + (mailleSizes[TypeMaille] * 100).ToString() +
                    "200";
            }
            else
            {
                Bloc_Diago = "d" + (mailleSizes[TypeMaille] * 100).ToString() +
                    "200EE";
            }
            
            float Z = Z0;
            // Bays in the second half of the run are marked right-handed, using integer division.
            // With a length of 7, bays 3 and up are marked.
            bool DiagonaleD = indexMaille >= (OrdreMailles.Length - 1) / 2;

            int Nb_Niv = Nb_Niveau_Diagonale();


            if (this.idTypeGC == 2)
            {
                // For idTypeGC 2 below height 24, Z is lowered so that only the bottom level is
                // drawn. With Z = 10 and 4 levels, Z becomes 4 and the single diagonal lands at 2.
                if (Z < 24)
                {
                    Z -= (Nb_Niv - 1) * 2;
                    Nb_Niv = 1;
                }
                else
                {
                    // Otherwise the top 12 levels (12 × 2 = 24) are skipped.
                    Z -= 24;
                    Nb_Niv -= 12;
                }
            }

            // Clearance bays change the side. This reads the flags and heights of neighbouring
            // bays, so indexMaille - 1 and indexMaille + 1 must be in range.
            if (this.isDegagement)
            {
                if (degagementMaille[indexMaille])
                {
                    // A clearance bay with zero height after another zero-height bay is
                    // left-handed. A zero-height bay after a bay with a different height is
                    // right-handed.
                    if (this.hauteurDegagement[indexMaille] == 0
                        && this.hauteurDegagement[indexMaille - 1] == 0)
                        DiagonaleD = false;
                    else if (this.hauteurDegagement[indexMaille] == 0
                        && this.hauteurDegagement[indexMaille - 1] != this.hauteurDegagement[indexMaille])
                        DiagonaleD = true;
                }

                else if (indexMaille != 0
                    && (indexMaille != cpt - 1))
                {
                    // A normal bay after a clearance bay is right-handed; a normal bay before one
                    // is left-handed.
                    if (!degagementMaille[indexMaille]
                        && degagementMaille[indexMaille - 1])
                    {
                        DiagonaleD = true;
                    }
                    else if (!degagementMaille[indexMaille]
                        && degagementMaille[indexMaille + 1])
                        DiagonaleD = false;

                }
            }

            for (int i = 0; i < Nb_Niv; i++)
            {
                Z -= 2f;

                // On non-clearance bays with a single floor level, a single diagonal or the last
                // one is placed at z_diago_1erNiv.
                if (degagementMaille == null
                    || !degagementMaille[indexMaille])
                {

                    if ((Nb_Niv == 1 &&
                        this.nb_niv_Pl == 1)
                        || (i == Nb_Niv - 1f && !isPassagePieton && this.nb_niv_Pl == 1))
                    {
                        Z = z_diago_1erNiv;
                    }
                }


                if (degagementMaille == null
                    || !degagementMaille[indexMaille])
                {
                    // The last diagonal on a non-clearance bay that would fall below 2 is also
                    // raised to z_diago_1erNiv, except in passages.
                    if ((Z < 2f)
                        && (i == Nb_Niv - 1f)
                        && (!isPassagePieton))
                    {
                        Z = z_diago_1erNiv;
                    }
                }




                // For types other than 2, right-handed diagonals are placed from X2 with flipped
                // flags and left-handed ones from X1. Inner diagonals at Y1 follow when Diago_Int
                // is set.
                if (this.idTypeGC != 2)
                {
                    if (DiagonaleD == false)
                    {

                        mesPlans.AddEntity(Bloc_Diago, X1, Y0, Z, 0);
                    }

                    else
                    {

                        mesPlans.AddEntity(Bloc_Diago, X2, Y0, Z, 0, true, false, false);
                    }

                    if (Diago_Int == true)
                    {

                        if (DiagonaleD == false)
                        {
                            mesPlans.AddEntity(Bloc_Diago, X1, Y1, Z, 0);
                        }
                        else
                        {
                            mesPlans.AddEntity(Bloc_Diago, X2, Y1, Z, 0, true, false, false);
                        }

                    }
                }
                else
                {
                    // For type 2, right-handed diagonals are rotated 180 at X2, and the inner ones
                    // are placed 2 in from the opposite end.
                    if (DiagonaleD == false)
                    {

                        mesPlans.AddEntity(Bloc_Diago, X1, Y0, Z, 0, false, true, false);
                    }

                    else
                    {

                        mesPlans.AddEntity(Bloc_Diago, X2, Y0, Z, 180);
                    }

                    if (Diago_Int == true)
                    {

                        if (DiagonaleD == false)
                        {
                            mesPlans.AddEntity(Bloc_Diago, X2 - 2f, Y1, Z, 0);
                        }
                        else
                        {
                            mesPlans.AddEntity(Bloc_Diago, X1 + 2f, Y1, Z, 0, true, false, false);
                        }

                    }
                }

            }

        }
    }
}
