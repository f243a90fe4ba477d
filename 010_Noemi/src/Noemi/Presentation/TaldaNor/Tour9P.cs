/*
 * Decides, for a tower of four quadrants, which sides get an entry frame at the bottom and at the
 * top. setCadreEntreeBas takes the first four meshes of listIMaille and gathers each one's
 * neighbours at indices 1, 3, 5 and 7, one or two steps out depending on the structure type. It
 * runs eight phase methods over them in rounds, guarded by the inherited nbEntreesBas counter,
 * then calls addCadreEntree on each mesh flagged isEntreeBas. setCadreEntreeHaut reads the side
 * flags IsEntreeBasTop/Right/Bottom/Left, so those must be set before it runs. It builds the other
 * three quadrants from the first mesh's neighbour array and grants at most two top entries through
 * its two rules, on top of any console sides.
 */
using Noemi.Metier;
using System;

namespace Noemi.Presentation.TaldaNor
{
    /// <summary>
    /// Works on members inherited from Tour (typeStructure, nbEntreesBas). setCadreEntreeBas
    /// indexes listIMaille from 0 to 3, while setCadreEntreeHaut only reads index 0.
    /// </summary>
    public class Tour9P : Tour
    {
        //Constructeur - définition de chaque maîlles
        public InfoMaille[] listIMaille;
        /// <summary>
        /// Keeps the given array reference rather than a copy, so the meshes the methods flag are
        /// the caller's own. The structure type stored here later chooses between one-step and
        /// two-step neighbours.
        /// </summary>
        public Tour9P(InfoMaille[] _listIMaille, om_Structure _typeStructure)
        {
            listIMaille = _listIMaille;
            this.typeStructure = _typeStructure;
         }

        #region Ajout Entrée à Console
        /// <summary>
        /// Machine d'état en 8 phases pour Cadre Entrée en Bas
        /// </summary>
        public void setCadreEntreeBas()
        {
            // Only the counter is reset on each call; the meshes' isEntreeBas flags are not. A
            // mesh already flagged before the call therefore skips phases 2 to 8 and still gets
            // addCadreEntree at the end.
            nbEntreesBas = 0;

            // Needs at least four meshes in listIMaille, otherwise this indexing throws
            // IndexOutOfRangeException.
            InfoMaille infoMaille_0 = listIMaille[0];
            InfoMaille infoMaille_1 = listIMaille[1];
            InfoMaille infoMaille_2 = listIMaille[2];
            InfoMaille infoMaille_3 = listIMaille[3];

            // Neighbour slots follow the side names used in setCadreEntreeHaut: index 1 is the top
            // side, 3 the right, 5 the bottom and 7 the left.
            InfoMaille infoMaille_0_1 ;
            InfoMaille infoMaille_0_7 ;
            InfoMaille infoMaille_0_5 ;
            InfoMaille infoMaille_0_3 ;

            InfoMaille infoMaille_3_1 ;
            InfoMaille infoMaille_3_3 ;
            InfoMaille infoMaille_3_5 ;
            InfoMaille infoMaille_3_7 ;

            InfoMaille infoMaille_2_1 ;
            InfoMaille infoMaille_2_5 ;
            InfoMaille infoMaille_2_7 ;
            InfoMaille infoMaille_2_3 ;

            InfoMaille infoMaille_1_1 ;
            InfoMaille infoMaille_1_3 ;
            InfoMaille infoMaille_1_5 ;
            InfoMaille infoMaille_1_7 ;

            // For these two structure types each neighbour is taken two steps out in the same
            // direction (tMaille[k].tMaille[k]). For example, mesh 0's top entry here is the top
            // neighbour of its top neighbour, so both levels must be non-null.
            if ((typeStructure is om_TaldaNorCalcul) || (typeStructure is om_TaldaNorPRE))
            {
                infoMaille_0_1 = infoMaille_0.tMaille[1].tMaille[1];
                infoMaille_0_3 = infoMaille_0.tMaille[3].tMaille[3];
                infoMaille_0_5 = infoMaille_0.tMaille[5].tMaille[5];
                infoMaille_0_7 = infoMaille_0.tMaille[7].tMaille[7];

                infoMaille_1_1 = infoMaille_1.tMaille[1].tMaille[1];
                infoMaille_1_5 = infoMaille_1.tMaille[5].tMaille[5];
                infoMaille_1_7 = infoMaille_1.tMaille[7].tMaille[7];
                infoMaille_1_3 = infoMaille_1.tMaille[3].tMaille[3];

                infoMaille_2_1 = infoMaille_2.tMaille[1].tMaille[1];
                infoMaille_2_7 = infoMaille_2.tMaille[7].tMaille[7];
                infoMaille_2_5 = infoMaille_2.tMaille[5].tMaille[5];
                infoMaille_2_3 = infoMaille_2.tMaille[3].tMaille[3];

                infoMaille_3_1 = infoMaille_3.tMaille[1].tMaille[1];
                infoMaille_3_3 = infoMaille_3.tMaille[3].tMaille[3];
                infoMaille_3_5 = infoMaille_3.tMaille[5].tMaille[5];
                infoMaille_3_7 = infoMaille_3.tMaille[7].tMaille[7];
            }
            else
            {
                // Other structure types use the adjacent mesh on each of the four sides.
                infoMaille_0_1 = infoMaille_0.tMaille[1];
                infoMaille_0_3 = infoMaille_0.tMaille[3];
                infoMaille_0_5 = infoMaille_0.tMaille[5];
                infoMaille_0_7 = infoMaille_0.tMaille[7];

                infoMaille_1_1 = infoMaille_1.tMaille[1];
                infoMaille_1_3 = infoMaille_1.tMaille[3];
                infoMaille_1_5 = infoMaille_1.tMaille[5];
                infoMaille_1_7 = infoMaille_1.tMaille[7];

                infoMaille_2_1 = infoMaille_2.tMaille[1];
                infoMaille_2_3 = infoMaille_2.tMaille[3];
                infoMaille_2_5 = infoMaille_2.tMaille[5];
                infoMaille_2_7 = infoMaille_2.tMaille[7];

                infoMaille_3_1 = infoMaille_3.tMaille[1];
                infoMaille_3_3 = infoMaille_3.tMaille[3];
                infoMaille_3_5 = infoMaille_3.tMaille[5];
                infoMaille_3_7 = infoMaille_3.tMaille[7];
            }
            
            

            //Phase1 pour les 4
            CadreEntreeBasPhase1(infoMaille_0, infoMaille_0_1, infoMaille_0_5, infoMaille_0_7, infoMaille_0_3);
            // Every phase receives the sides in the order top, bottom, left, right (1, 5, 7, 3).
            // The second mesh also gets phase 1 without a counter check, so it is examined
            // whatever mesh 0 produced.
            CadreEntreeBasPhase1(infoMaille_1, infoMaille_1_1, infoMaille_1_5, infoMaille_1_7, infoMaille_1_3);
            // From the third mesh on, phase 1 runs only while fewer than two bottom entries are
            // counted. Within this method only the phase calls can change the counter, so these
            // guards rely on the phases updating it.
            if (nbEntreesBas < 2)
                CadreEntreeBasPhase1(infoMaille_2, infoMaille_2_1, infoMaille_2_5, infoMaille_2_7, infoMaille_2_3);
            if (nbEntreesBas < 2)
                CadreEntreeBasPhase1(infoMaille_3, infoMaille_3_1, infoMaille_3_5, infoMaille_3_7, infoMaille_3_3);

            //Phase2 pour les 4
            if (nbEntreesBas < 2 && infoMaille_0.isEntreeBas == false)
                CadreEntreeBasPhase2(infoMaille_0, infoMaille_0_1, infoMaille_0_5, infoMaille_0_7, infoMaille_0_3);
            // Phases 2 to 8 run as rounds: each round visits meshes 0 to 3 before the next phase
            // starts. A mesh is skipped once it is flagged isEntreeBas, or once the tower counts
            // two entries. Example: if the counter stands at 2 after phase 2 on mesh 1, phase 2
            // for meshes 2 and 3 and every call of phases 3 to 8 are skipped.
            if (nbEntreesBas < 2 && infoMaille_1.isEntreeBas == false)
                CadreEntreeBasPhase2(infoMaille_1, infoMaille_1_1, infoMaille_1_5, infoMaille_1_7, infoMaille_1_3);
            if (nbEntreesBas < 2 && infoMaille_2.isEntreeBas == false)
                CadreEntreeBasPhase2(infoMaille_2, infoMaille_2_1, infoMaille_2_5, infoMaille_2_7, infoMaille_2_3);
            if (nbEntreesBas < 2 && infoMaille_3.isEntreeBas == false)
                CadreEntreeBasPhase2(infoMaille_3, infoMaille_3_1, infoMaille_3_5, infoMaille_3_7, infoMaille_3_3);

            //Phase3 pour les 4
            if (nbEntreesBas < 2 && infoMaille_0.isEntreeBas == false)
                CadreEntreeBasPhase3(infoMaille_0, infoMaille_0_1, infoMaille_0_5, infoMaille_0_7, infoMaille_0_3);
            if (nbEntreesBas < 2 && infoMaille_1.isEntreeBas == false)
                CadreEntreeBasPhase3(infoMaille_1, infoMaille_1_1, infoMaille_1_5, infoMaille_1_7, infoMaille_1_3);
            if (nbEntreesBas < 2 && infoMaille_2.isEntreeBas == false)
                CadreEntreeBasPhase3(infoMaille_2, infoMaille_2_1, infoMaille_2_5, infoMaille_2_7, infoMaille_2_3);
            if (nbEntreesBas < 2 && infoMaille_3.isEntreeBas == false)
                CadreEntreeBasPhase3(infoMaille_3, infoMaille_3_1, infoMaille_3_5, infoMaille_3_7, infoMaille_3_3);

            //Phase4 pour les 4
            if (nbEntreesBas < 2 && infoMaille_0.isEntreeBas == false)
                CadreEntreeBasPhase4(infoMaille_0, infoMaille_0_1, infoMaille_0_5, infoMaille_0_7, infoMaille_0_3);
            if (nbEntreesBas < 2 && infoMaille_1.isEntreeBas == false)
                CadreEntreeBasPhase4(infoMaille_1, infoMaille_1_1, infoMaille_1_5, infoMaille_1_7, infoMaille_1_3);
            if (nbEntreesBas < 2 && infoMaille_2.isEntreeBas == false)
                CadreEntreeBasPhase4(infoMaille_2, infoMaille_2_1, infoMaille_2_5, infoMaille_2_7, infoMaille_2_3);
            if (nbEntreesBas < 2 && infoMaille_3.isEntreeBas == false)
                CadreEntreeBasPhase4(infoMaille_3, infoMaille_3_1, infoMaille_3_5, infoMaille_3_7, infoMaille_3_3);

            //Phase5 pour les 4
            if (nbEntreesBas < 2 && infoMaille_0.isEntreeBas == false)
                CadreEntreeBasPhase5(infoMaille_0, infoMaille_0_1, infoMaille_0_5, infoMaille_0_7, infoMaille_0_3);
            // Earlier phases take precedence: a mesh flagged in any earlier round is never handed
            // to this or a later phase.
            if (nbEntreesBas < 2 && infoMaille_1.isEntreeBas == false)
                CadreEntreeBasPhase5(infoMaille_1, infoMaille_1_1, infoMaille_1_5, infoMaille_1_7, infoMaille_1_3);
            if (nbEntreesBas < 2 && infoMaille_2.isEntreeBas == false)
                CadreEntreeBasPhase5(infoMaille_2, infoMaille_2_1, infoMaille_2_5, infoMaille_2_7, infoMaille_2_3);
            if (nbEntreesBas < 2 && infoMaille_3.isEntreeBas == false)
                CadreEntreeBasPhase5(infoMaille_3, infoMaille_3_1, infoMaille_3_5, infoMaille_3_7, infoMaille_3_3);

            //Phase6 pour les 4
            if (nbEntreesBas < 2 && infoMaille_0.isEntreeBas == false)
                CadreEntreeBasPhase6(infoMaille_0, infoMaille_0_1, infoMaille_0_5, infoMaille_0_7, infoMaille_0_3);
            if (nbEntreesBas < 2 && infoMaille_1.isEntreeBas == false)
                CadreEntreeBasPhase6(infoMaille_1, infoMaille_1_1, infoMaille_1_5, infoMaille_1_7, infoMaille_1_3);
            if (nbEntreesBas < 2 && infoMaille_2.isEntreeBas == false)
                CadreEntreeBasPhase6(infoMaille_2, infoMaille_2_1, infoMaille_2_5, infoMaille_2_7, infoMaille_2_3);
            if (nbEntreesBas < 2 && infoMaille_3.isEntreeBas == false)
                CadreEntreeBasPhase6(infoMaille_3, infoMaille_3_1, infoMaille_3_5, infoMaille_3_7, infoMaille_3_3);

            //Phase7 pour les 4
            if (nbEntreesBas < 2 && infoMaille_0.isEntreeBas == false)
                CadreEntreeBasPhase7(infoMaille_0, infoMaille_0_1, infoMaille_0_5, infoMaille_0_7, infoMaille_0_3);
            if (nbEntreesBas < 2 && infoMaille_1.isEntreeBas == false)
                CadreEntreeBasPhase7(infoMaille_1, infoMaille_1_1, infoMaille_1_5, infoMaille_1_7, infoMaille_1_3);
            if (nbEntreesBas < 2 && infoMaille_2.isEntreeBas == false)
                CadreEntreeBasPhase7(infoMaille_2, infoMaille_2_1, infoMaille_2_5, infoMaille_2_7, infoMaille_2_3);
            if (nbEntreesBas < 2 && infoMaille_3.isEntreeBas == false)
                CadreEntreeBasPhase7(infoMaille_3, infoMaille_3_1, infoMaille_3_5, infoMaille_3_7, infoMaille_3_3);

            //Phase8 pour les 4
            if (nbEntreesBas < 2 && infoMaille_0.isEntreeBas == false)
                CadreEntreeBasPhase8(infoMaille_0, infoMaille_0_1, infoMaille_0_5, infoMaille_0_7, infoMaille_0_3);
            if (nbEntreesBas < 2 && infoMaille_1.isEntreeBas == false)
                CadreEntreeBasPhase8(infoMaille_1, infoMaille_1_1, infoMaille_1_5, infoMaille_1_7, infoMaille_1_3);
            if (nbEntreesBas < 2 && infoMaille_2.isEntreeBas == false)
                CadreEntreeBasPhase8(infoMaille_2, infoMaille_2_1, infoMaille_2_5, infoMaille_2_7, infoMaille_2_3);
            if (nbEntreesBas < 2 && infoMaille_3.isEntreeBas == false)
                CadreEntreeBasPhase8(infoMaille_3, infoMaille_3_1, infoMaille_3_5, infoMaille_3_7, infoMaille_3_3);

            //Ajout surcharge
            if (infoMaille_0.isEntreeBas)
                infoMaille_0.addCadreEntree();

            // Runs after all phases, for every flagged mesh whichever phase set the flag, and
            // without looking at the counter.
            if (infoMaille_1.isEntreeBas)
                infoMaille_1.addCadreEntree();

            if (infoMaille_2.isEntreeBas)
                infoMaille_2.addCadreEntree();

            if (infoMaille_3.isEntreeBas)
                infoMaille_3.addCadreEntree();

            }


        /// <summary>
        /// Détermination des Cadres Entrée en Haut
        /// </summary>
        public void setCadreEntreeHaut()
        {
            // Contrôle quelle parallèle offre la possibilité d'avoir un Cadre Entrée en Haut apres l'avoir fait en BAS
            InfoMaille infoMaille_0 = listIMaille[0]; //Le premier quadrant de la Tour
            // The three other quadrants come from the first mesh's neighbours, not from
            // listIMaille: index 3 (right), index 4, and index 5 (bottom). When tMaille is null
            // they stay null, the whole block below is skipped and no flag changes.
            InfoMaille infoMaille_1 = infoMaille_0.tMaille != null ? infoMaille_0.tMaille[3] : null;
            InfoMaille infoMaille_2 = infoMaille_0.tMaille != null ? infoMaille_0.tMaille[4] : null;
            InfoMaille infoMaille_3 = infoMaille_0.tMaille != null ? infoMaille_0.tMaille[5] : null;
            // Counts top entries granted by rules 1 and 2 and stops both at two; sides flagged by
            // the console pass are not counted.
            int etage = 0;
            if (infoMaille_0.tMaille != null)
            {
                //autoriser EntreeHaut quelque soit la travée consolée
                if ((infoMaille_0.tMaille[1] != null) && (infoMaille_0.tMaille[1].isConsole) && (infoMaille_0.tMaille[1].isPlancherPossible()))
                { infoMaille_0.IsEntreeHautTop = true; }
                // Console pass: each quadrant tests only two sides (0: top and left, 1: top and
                // right, 2: right and bottom, 3: bottom and left). Any tested side whose neighbour
                // is a console with a possible floor gets a top entry, with no limit, so up to
                // eight flags can be set here.
                if ((infoMaille_0.tMaille[7] != null) && (infoMaille_0.tMaille[7].isConsole) && (infoMaille_0.tMaille[7].isPlancherPossible()))
                { infoMaille_0.IsEntreeHautLeft = true; }

                if ((infoMaille_1.tMaille[1] != null) && (infoMaille_1.tMaille[1].isConsole) && (infoMaille_1.tMaille[1].isPlancherPossible()))
                { infoMaille_1.IsEntreeHautTop = true; }
                if ((infoMaille_1.tMaille[3] != null) && (infoMaille_1.tMaille[3].isConsole) && (infoMaille_1.tMaille[3].isPlancherPossible()))
                { infoMaille_1.IsEntreeHautRight = true; }

                if ((infoMaille_2.tMaille[3] != null) && (infoMaille_2.tMaille[3].isConsole) && (infoMaille_2.tMaille[3].isPlancherPossible()))
                { infoMaille_2.IsEntreeHautRight = true; }
                if ((infoMaille_2.tMaille[5] != null) && (infoMaille_2.tMaille[5].isConsole) && (infoMaille_2.tMaille[5].isPlancherPossible()))
                { infoMaille_2.IsEntreeHautBottom = true; }

                if ((infoMaille_3.tMaille[5] != null) && (infoMaille_3.tMaille[5].isConsole) && (infoMaille_3.tMaille[5].isPlancherPossible()))
                { infoMaille_3.IsEntreeHautBottom = true; }
                if ((infoMaille_3.tMaille[7] != null) && (infoMaille_3.tMaille[7].isConsole) && (infoMaille_3.tMaille[7].isPlancherPossible()))
                { infoMaille_3.IsEntreeHautLeft = true; }

                // LOI1 : On autorise un rajout de Cadre Entrée en Haut si le Cadre Entrée est en Bas
                if ((infoMaille_0.tMaille[1] != null) && (infoMaille_0.tMaille[1].isLiaison) && infoMaille_0.tMaille[1].isPlancher && infoMaille_0.IsEntreeBasTop)
                { infoMaille_0.IsEntreeHautTop = true; etage++; }
                else if ((infoMaille_0.tMaille[7] != null) && (infoMaille_0.tMaille[7].isLiaison) && infoMaille_0.tMaille[7].isPlancher && infoMaille_0.IsEntreeBasLeft)
                { infoMaille_0.IsEntreeHautLeft = true; etage++; }

                // Rule 1, as for mesh 0 above: a side qualifies when its neighbour is a linked
                // mesh with a floor and the quadrant already has a bottom entry on that same side.
                // The else-if grants at most one side per quadrant, preferring the first side
                // tested, and does not check whether the console pass already set that flag.
                if ((infoMaille_1.tMaille[1] != null) && (infoMaille_1.tMaille[1].isLiaison) && infoMaille_1.tMaille[1].isPlancher && infoMaille_1.IsEntreeBasTop)
                { infoMaille_1.IsEntreeHautTop = true; etage++; }
                else if ((infoMaille_1.tMaille[3] != null) && (infoMaille_1.tMaille[3].isLiaison) && infoMaille_1.tMaille[3].isPlancher && infoMaille_1.IsEntreeBasRight)
                { infoMaille_1.IsEntreeHautRight = true; etage++; }

                // Quadrants 0 and 1 add without checking etage, so after them etage is at most 2,
                // while quadrants 2 and 3 only add while it is below 2. Example: if quadrants 0
                // and 1 both qualify, etage reaches 2 and quadrants 2 and 3 get nothing from rule
                // 1 or rule 2.
                if ((infoMaille_2.tMaille[3] != null) && (infoMaille_2.tMaille[3].isLiaison) && infoMaille_2.tMaille[3].isPlancher && infoMaille_2.IsEntreeBasRight && etage < 2)
                { infoMaille_2.IsEntreeHautRight = true; etage++; }
                else if ((infoMaille_2.tMaille[5] != null) && (infoMaille_2.tMaille[5].isLiaison) && infoMaille_2.tMaille[5].isPlancher && infoMaille_2.IsEntreeBasBottom && etage < 2)
                { infoMaille_2.IsEntreeHautBottom = true; etage++; }

                if ((infoMaille_3.tMaille[5] != null) && (infoMaille_3.tMaille[5].isLiaison) && infoMaille_3.tMaille[5].isPlancher && infoMaille_3.IsEntreeBasBottom && etage < 2)
                { infoMaille_3.IsEntreeHautBottom = true; etage++; }
                else if ((infoMaille_3.tMaille[7] != null) && (infoMaille_3.tMaille[7].isLiaison) && infoMaille_3.tMaille[7].isPlancher && infoMaille_3.IsEntreeBasLeft && etage < 2)
                { infoMaille_3.IsEntreeHautLeft = true; etage++; }

                //LOI2 : On autorise un Cadre Entrée en Haut sur chaque maille quelque soit la valeur de isEntreeBas
                if (!infoMaille_0.IsEntreeHautTop && (infoMaille_0.tMaille[1] != null) && (infoMaille_0.tMaille[1].isLiaison) && infoMaille_0.tMaille[1].isPlancher && etage < 2)
                {
                    // Rule 2 ignores bottom entries and skips sides already flagged, so console
                    // sides cost nothing here. Example: with no bottom entries etage starts at 0;
                    // mesh 0 top qualifying gives 1, mesh 1 top qualifying gives 2, and meshes 2
                    // and 3 get nothing.
                    infoMaille_0.IsEntreeHautTop = true;
                    etage++;
                }
                else if (!infoMaille_0.IsEntreeHautLeft && (infoMaille_0.tMaille[7] != null) && (infoMaille_0.tMaille[7].isLiaison) && infoMaille_0.tMaille[7].isPlancher && etage < 2)
                {
                    // Also reached when the top flag is already true, for instance from rule 1 or
                    // the console pass, so a quadrant can end with both of its sides flagged.
                    infoMaille_0.IsEntreeHautLeft = true;
                    etage++;
                }

                if (!infoMaille_1.IsEntreeHautTop && (infoMaille_1.tMaille[1] != null) && (infoMaille_1.tMaille[1].isLiaison) && infoMaille_1.tMaille[1].isPlancher && etage < 2)
                {
                    infoMaille_1.IsEntreeHautTop = true;
                    etage++;
                }
                else if (!infoMaille_1.IsEntreeHautRight && (infoMaille_1.tMaille[3] != null) && (infoMaille_1.tMaille[3].isLiaison) && infoMaille_1.tMaille[3].isPlancher && etage < 2)
                {
                    infoMaille_1.IsEntreeHautRight = true;
                    etage++;
                }

                // Every check in rule 2 repeats the etage test, so the count reached by earlier
                // quadrants limits the later ones.
                if (!infoMaille_2.IsEntreeHautRight && (infoMaille_2.tMaille[3] != null) && (infoMaille_2.tMaille[3].isLiaison) && infoMaille_2.tMaille[3].isPlancher && etage < 2)
                {
                    infoMaille_2.IsEntreeHautRight = true;
                    etage++;
                }
                else if (!infoMaille_2.IsEntreeHautBottom && (infoMaille_2.tMaille[5] != null) && (infoMaille_2.tMaille[5].isLiaison) && infoMaille_2.tMaille[5].isPlancher && etage < 2)
                {
                    infoMaille_2.IsEntreeHautBottom = true;
                    etage++;
                }

                if (!infoMaille_3.IsEntreeHautBottom && (infoMaille_3.tMaille[5] != null) && (infoMaille_3.tMaille[5].isLiaison) && infoMaille_3.tMaille[5].isPlancher && etage < 2)
                {
                    infoMaille_3.IsEntreeHautBottom = true;
                    etage++;
                    return;
                }
                else if (!infoMaille_3.IsEntreeHautLeft && (infoMaille_3.tMaille[7] != null) && (infoMaille_3.tMaille[7].isLiaison) && infoMaille_3.tMaille[7].isPlancher && etage < 2)
                {
                    // Last chance for a top entry: if etage is already 2, quadrant 3 keeps only
                    // the flags set by the console pass and rule 1.
                    infoMaille_3.IsEntreeHautLeft = true;
                    etage++;
                }
            }
        }

        #endregion

    }
}
