/*
 * Binds the structure held in uneStructure to the automatic-mode form and turns the form's inputs
 * back into that structure. Chargement_Structure copies the stored values into the controls. While
 * the console values are written it detaches the console handlers, and it keeps chargementDegag
 * raised over the maille and console values. initParam sets default indexes for a fresh form.
 * Console rebuilds the four per-side console arrays from the console counters and hauteur, calling
 * CalculCompteurAuventConsole first when isAuvent is set so that the E side leaves slot cptAuvent
 * empty. MaJOrdreMaille drops one slot from the parallel maille order arrays, and the height
 * handlers cap hauteur at 50, refuse changes while isDegagement is set and refresh the dependent
 * controls.
 */
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Size = System.Drawing.Size;

namespace Noemi.Presentation
{
    /// <summary>
    /// Classe pour la vue du mode automatique
    /// </summary>
    public partial class ENT_Automatique : System.Windows.Forms.Form
    {
        #region méthodes

        /// <summary>
        /// Méthode de chargement de la structure en cours dans la vue
        /// </summary>
        public void Chargement_Structure()
        {
            // StructureTemp is assigned before any control value is set, so it already holds
            // uneStructure when the control assignments below raise their change events.
            StructureTemp = uneStructure;

            cb_AjMoiseSol.Checked = uneStructure.AjoutMoiseSol;
            cb_Consoles.Checked = uneStructure.Consoles;
            // Assigning SelectedIndex throws ArgumentOutOfRangeException when the stored id is
            // outside -1 to Count - 1, so every stored id must match the item list of its combo
            // box.
            cbb_DiagoP.SelectedIndex = uneStructure.Diag1sur2;
            cbb_Diagonales.SelectedIndex = uneStructure.indexDiago;
            cbb_OrientationPP.SelectedIndex = uneStructure.orientationPP;

            // cb_Auvent is enabled here only when the loaded structure has isAuvent set; otherwise
            // its enabled state is left as it was.
            if (uneStructure.isAuvent)
                cb_Auvent.Enabled = true;

            cb_Auvent.Checked = uneStructure.isAuvent;
            cbb_EpingleAuvent.SelectedIndex = uneStructure.idEpingleAuvent;
            cbb_ToleAuvent.SelectedIndex = uneStructure.idToleAuvent;
            cb_PassagePieton.Checked = uneStructure.PassagePieton;
            cbb_GardeCorps.SelectedIndex = uneStructure.idOrientationGC;
            cb_GC150.Checked = uneStructure.isGC1m50;

            cbb_Goupilles.SelectedIndex = uneStructure.idGoupilles;
            cbb_LargeurMaille.SelectedIndex = uneStructure.idLargeurMaille;
            cb_Moise1m.Checked = uneStructure.isMoise1m;
            cbb_MoiseB.SelectedIndex = uneStructure.Moise1sur2;


            // NbAcces is read by position 0 to 8, one entry per control from num_Ac035 to
            // num_Ac300; a value outside a NumericUpDown's Minimum to Maximum range throws
            // ArgumentOutOfRangeException.
            num_Ac035.Value = uneStructure.NbAcces[0];
            num_Ac050.Value = uneStructure.NbAcces[1];
            num_Ac070.Value = uneStructure.NbAcces[2];
            num_Ac100.Value = uneStructure.NbAcces[3];
            num_Ac150.Value = uneStructure.NbAcces[4];
            num_Ac180.Value = uneStructure.NbAcces[5];
            num_Ac200.Value = uneStructure.NbAcces[6];
            num_Ac250.Value = uneStructure.NbAcces[7];
            num_Ac300.Value = uneStructure.NbAcces[8];
            lb_NbDegagement.Text = uneStructure.NbDegagements.ToString();

            // chargementDegag stays true from here until after cbb_TypeCsl is set, covering the
            // NbMailles values, the console values and the console type.
            chargementDegag = true;
            num_M035.Value = uneStructure.NbMailles[0];
            num_M050.Value = uneStructure.NbMailles[1];
            num_M070.Value = uneStructure.NbMailles[2];
            num_M100.Value = uneStructure.NbMailles[3];
            num_M150.Value = uneStructure.NbMailles[4];
            num_M180.Value = uneStructure.NbMailles[5];
            num_M200.Value = uneStructure.NbMailles[6];
            num_M250.Value = uneStructure.NbMailles[7];
            num_M300.Value = uneStructure.NbMailles[8];

            // The console handlers are detached while the sixteen values are written, so no
            // num_Console*_ValueChanged handler runs for these assignments; they are attached
            // again right after.
            num_Console30G.ValueChanged -= num_ConsoleG_ValueChanged;
            num_Console50G.ValueChanged -= num_ConsoleG_ValueChanged;
            num_Console70G.ValueChanged -= num_ConsoleG_ValueChanged;
            num_Console100G.ValueChanged -= num_ConsoleG_ValueChanged;

            num_Console30I.ValueChanged -= num_ConsoleI_ValueChanged;
            num_Console50I.ValueChanged -= num_ConsoleI_ValueChanged;
            num_Console70I.ValueChanged -= num_ConsoleI_ValueChanged;
            num_Console100I.ValueChanged -= num_ConsoleI_ValueChanged;

            num_Console30E.ValueChanged -= num_ConsoleE_ValueChanged;
            num_Console50E.ValueChanged -= num_ConsoleE_ValueChanged;
            num_Console70E.ValueChanged -= num_ConsoleE_ValueChanged;
            num_Console100E.ValueChanged -= num_ConsoleE_ValueChanged;

            num_Console30D.ValueChanged -= num_ConsoleD_ValueChanged;
            num_Console50D.ValueChanged -= num_ConsoleD_ValueChanged;
            num_Console70D.ValueChanged -= num_ConsoleD_ValueChanged;
            num_Console100D.ValueChanged -= num_ConsoleD_ValueChanged;

            num_Console30G.Value = uneStructure.tempConsole[0];
            num_Console50G.Value = uneStructure.tempConsole[1];
            num_Console70G.Value = uneStructure.tempConsole[2];
            num_Console100G.Value = uneStructure.tempConsole[3];

            num_Console30I.Value = uneStructure.tempConsole[4];
            num_Console50I.Value = uneStructure.tempConsole[5];
            num_Console70I.Value = uneStructure.tempConsole[6];
            num_Console100I.Value = uneStructure.tempConsole[7];

            num_Console30E.Value = uneStructure.tempConsole[8];
            num_Console50E.Value = uneStructure.tempConsole[9];
            num_Console70E.Value = uneStructure.tempConsole[10];
            num_Console100E.Value = uneStructure.tempConsole[11];

            num_Console30D.Value = uneStructure.tempConsole[12];
            num_Console50D.Value = uneStructure.tempConsole[13];
            num_Console70D.Value = uneStructure.tempConsole[14];
            num_Console100D.Value = uneStructure.tempConsole[15];

            num_Console30G.ValueChanged += num_ConsoleG_ValueChanged;
            num_Console50G.ValueChanged += num_ConsoleG_ValueChanged;
            num_Console70G.ValueChanged += num_ConsoleG_ValueChanged;
            num_Console100G.ValueChanged += num_ConsoleG_ValueChanged;

            num_Console30I.ValueChanged += num_ConsoleI_ValueChanged;
            num_Console50I.ValueChanged += num_ConsoleI_ValueChanged;
            num_Console70I.ValueChanged += num_ConsoleI_ValueChanged;
            num_Console100I.ValueChanged += num_ConsoleI_ValueChanged;

            num_Console30E.ValueChanged += num_ConsoleE_ValueChanged;
            num_Console50E.ValueChanged += num_ConsoleE_ValueChanged;
            num_Console70E.ValueChanged += num_ConsoleE_ValueChanged;
            num_Console100E.ValueChanged += num_ConsoleE_ValueChanged;

            num_Console30D.ValueChanged += num_ConsoleD_ValueChanged;
            num_Console50D.ValueChanged += num_ConsoleD_ValueChanged;
            num_Console70D.ValueChanged += num_ConsoleD_ValueChanged;
            num_Console100D.ValueChanged += num_ConsoleD_ValueChanged;

            // Set after the console handlers are reattached, while chargementDegag is still true.
            cbb_TypeCsl.SelectedIndex = uneStructure.idTypeConsoleCbb;

            chargementDegag = false;


            cb_StabGauche.Checked = uneStructure.stabGauche.active;
            cb_StabInt.Checked = uneStructure.stabInterieur.active;
            cb_StabExt.Checked = uneStructure.stabExterieur.active;
            cb_StabDroite.Checked = uneStructure.stabDroit.active;

            cbb_HauteurStabGauche.SelectedIndex = uneStructure.stabGauche.indexHauteur;
            cbb_LargeurStabGauche.SelectedIndex = uneStructure.stabGauche.indexLargeur;

            cbb_HauteurStabInterieur.SelectedIndex = uneStructure.stabInterieur.indexHauteur;
            cbb_LargeurStabInterieur.SelectedIndex = uneStructure.stabInterieur.indexLargeur;

            cbb_HauteurStabExterieur.SelectedIndex = uneStructure.stabExterieur.indexHauteur;
            cbb_LargeurStabExterieur.SelectedIndex = uneStructure.stabExterieur.indexLargeur;

            cbb_HauteurStabDroit.SelectedIndex = uneStructure.stabDroit.indexHauteur;
            cbb_LargeurStabDroit.SelectedIndex = uneStructure.stabDroit.indexLargeur;


            // Runs after the stabilisation controls are loaded and before NbStructures and the
            // remaining combo boxes are set.
            Enable_DegagementPieton();
            num_NbEchaf.Value = uneStructure.NbStructures;

            cbb_TrappeAcces.SelectedIndex = uneStructure.Panatrap;
            cb_PassagePieton.Checked = uneStructure.PassagePieton;
            cbb_NiveauPlancher.SelectedIndex = uneStructure.idPlancherTousNiv;
            cbb_ProtecCouvreur.SelectedIndex = uneStructure.idProtecCouvreur;
            cbb_AmarrageRaccord.SelectedIndex = uneStructure.idTypeRaccordAmarrage;

            lb_AffichSortieSR.Text = uneStructure.SortieSR + " cm";
            cbb_ChoixSR.SelectedIndex = uneStructure.idTypeBase;

            cbb_AmarrageBache.SelectedIndex = uneStructure.idTypeAmarrage;

            // Only idTypeAmarrage 1 enables num_amarrage here; other values leave its enabled
            // state unchanged.
            if (uneStructure.idTypeAmarrage == 1)
            {
                num_amarrage.Enabled = true;
            }

            cbb_Calage.SelectedIndex = uneStructure.typeCalage;

            cbb_ChoixDepFacade.SelectedIndex = uneStructure.idTypeDepart;
            cbb_TypeGC.SelectedIndex = uneStructure.idTypeGC;
            cbb_DepartExt.SelectedIndex = uneStructure.idMontDepExt;
            cbb_DepartInt.SelectedIndex = uneStructure.idMontDepInt;
            cbb_FinitionExt.SelectedIndex = uneStructure.idFinitionExt;
            cbb_FinitionInt.SelectedIndex = uneStructure.idFinitionInt;

            num_Dia035.Value = uneStructure.NbDiago[0];
            num_Dia050.Value = uneStructure.NbDiago[1];
            num_Dia070.Value = uneStructure.NbDiago[2];
            num_Dia100.Value = uneStructure.NbDiago[3];
            num_Dia150.Value = uneStructure.NbDiago[4];
            num_Dia180.Value = uneStructure.NbDiago[5];
            num_Dia200.Value = uneStructure.NbDiago[6];
            num_Dia250.Value = uneStructure.NbDiago[7];
            num_Dia300.Value = uneStructure.NbDiago[8];
            num_amarrage.Value = uneStructure.nbAmarrage;

            // fmEtendu picks the form width: extended reaches 10 pixels past grpb_NivConsoles,
            // collapsed stops 10 pixels past grpb_Caracteristique, and the arrow image points left
            // or right to match.
            fmEtendu = uneStructure.fmEtendu;

            if (fmEtendu)
            {
                this.Width = grpb_NivConsoles.Right + 10;
                pb_FlecheDéroulante.Image = global::Noemi.Properties.Resources.fleche_bleue_gauche;
            }
            else
            {
                this.Width = grpb_Caracteristique.Right + 10;
                pb_FlecheDéroulante.Image = global::Noemi.Properties.Resources.fleche_bleue_droite;
            }

            // Called last, once every control holds the loaded values.
            BloquerNUP();
        }


        /// <summary>
        ///  Méthode qui permet d'initialiser les listes déroulantes dans la vue ainsi que la largeur de la vue
        /// </summary>
        private void initParam()
        {
            // These indexes are positions in each combo box's item list, so reordering the items
            // in a list changes which default is chosen.
            cbb_AmarrageBache.SelectedIndex = 2;
            cbb_Goupilles.SelectedIndex = 1;
            cbb_DepartInt.SelectedIndex = 2;
            cbb_DepartExt.SelectedIndex = 3;
            cbb_AmarrageRaccord.SelectedIndex = 1;
            cbb_LargeurStabGauche.SelectedIndex = 7;
            cbb_LargeurStabInterieur.SelectedIndex = 7;
            cbb_LargeurStabExterieur.SelectedIndex = 7;
            cbb_LargeurStabDroit.SelectedIndex = 7;
            cbb_ToleAuvent.SelectedIndex = 1;
            cbb_ChoixSR.SelectedIndex = 2;
            cbb_TypeGC.SelectedIndex = 3;
            num_NbEchaf.Value = 1;
            // Same collapsed width and fmEtendu state that Chargement_Structure applies to a
            // structure that is not extended.
            this.Width = grpb_Caracteristique.Right + 10;
            fmEtendu = false;
        }

        /// <summary>
        /// Méthode qui permet d'effectuer un comptage du nombre de mailles dites particullières
        /// </summary>
        /// <returns>le nombre total de mailles</returns>
        private int CalculNbMailles()
        {
            int nb = 0;
            // The foreach casts every child of pan_mailles to NumericUpDown, so any other kind of
            // control in that panel throws InvalidCastException. Example: values 2, 0 and 1 give
            // 3.
            foreach (NumericUpDown num in pan_mailles.Controls)
            {
                // Zero values are skipped, which changes nothing in the sum; the text round trip
                // through int.Parse needs a whole number, or FormatException is thrown.
                if (num.Value != 0)
                    nb += int.Parse(num.Value.ToString());
            }
            return nb;
        }

        /// <summary>
        /// Méthode qui affiche un avertissement sur le goupillage lorsqu'une protection couvreur est choisie
        /// et remet le goupillage sur le deuxième choix
        /// </summary>
        private void Goupilles_GCCouv()
        {
            // Acts only when charge is true, Goupilles is on its first item and ProtecCouvreur is
            // past index 0; forcing Goupilles to index 1 raises that combo box's
            // SelectedIndexChanged event.
            if (charge && cbb_Goupilles.SelectedIndex == 0 && cbb_ProtecCouvreur.SelectedIndex > 0)
            {
                MessageBox.Show(this.maRM.GetString("GoupillageCouvreur"), this.maRM.GetString("GoupillageCouvreurHeader"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                cbb_Goupilles.SelectedIndex = 1;
            }
        }


        /// <summary>
        /// Méthode sensible à la case à cocher des consoles, on récupère pour chaque type de console (G,I,E,D)
        /// et pour chaque lungueur (30,50,70,100) 
        /// la valeur choisie pour la mettre dans une liste de float
        /// </summary>
        public void Console()
        {
            int cpt = 0;
            int nbConsolesG = (int)(num_Console30G.Value + num_Console50G.Value + num_Console70G.Value + num_Console100G.Value);
            int nbConsolesI = (int)(num_Console30I.Value + num_Console50I.Value + num_Console70I.Value + num_Console100I.Value);
            int nbConsolesE = (int)(num_Console30E.Value + num_Console50E.Value + num_Console70E.Value + num_Console100E.Value);
            int nbConsolesD = (int)(num_Console30D.Value + num_Console50D.Value + num_Console70D.Value + num_Console100D.Value);
            int j = 0;
            decimal NbConsoles;

            // cpt counts 2 m steps down from hauteur while above 0.5: hauteur 10 gives 10, 8, 6,
            // 4, 2, so cpt is 5; hauteur 5 gives 5, 3, 1, so 3; hauteur 0.5 or less gives 0.
            for (float i = hauteur; i > 0.5; i -= 2)
            {
                cpt++;
            }

            // Each side gets a fresh array of cpt + 1 slots, replacing any earlier one; slots not
            // filled below keep 0. A side's total count must fit in those slots, since j only
            // grows.
            uneStructure.ConsoleG_cm = new float[cpt + 1];
            uneStructure.ConsoleI_cm = new float[cpt + 1];
            uneStructure.ConsoleE_cm = new float[cpt + 1];
            uneStructure.ConsoleD_cm = new float[cpt + 1];
            
            if (nbConsolesG != 0)
            {
                NbConsoles = num_Console100G.Value;
                while (NbConsoles != 0)
                {
                    uneStructure.ConsoleG_cm[j] = 100;
                    j++;
                    NbConsoles--;
                }
                NbConsoles = num_Console70G.Value;
                while (NbConsoles != 0)
                {
                    uneStructure.ConsoleG_cm[j] = 70;
                    j++;
                    NbConsoles--;
                }
                NbConsoles = num_Console50G.Value;
                while (NbConsoles != 0)
                {
                    uneStructure.ConsoleG_cm[j] = 50;
                    j++;
                    NbConsoles--;
                }
                NbConsoles = num_Console30G.Value;
                while (NbConsoles != 0)
                {
                    uneStructure.ConsoleG_cm[j] = 30;
                    j++;
                    NbConsoles--;
                }
            }
            // cptAuvent must be computed before the E side is filled, because the E loops skip
            // that slot; it is only recomputed when isAuvent is set.
            if (uneStructure.isAuvent)
            {
                CalculCompteurAuventConsole();
            }

            if (nbConsolesE != 0)
            {
                // Unlike the other sides, E advances j without using up a console when it reaches
                // cptAuvent. Example: isAuvent with cptAuvent 1, one 100E and one 70E give [100,
                // 0, 70, ...].
                j = 0;
                NbConsoles = num_Console100E.Value;
                while (NbConsoles != 0)
                {
                    if (j != cptAuvent || !uneStructure.isAuvent) //pour éviter une console au niveau de l'auvent
                    {
                        uneStructure.ConsoleE_cm[j] = 100;
                        NbConsoles--;
                    }
                    j++;
                }
                NbConsoles = num_Console70E.Value;
                while (NbConsoles != 0)
                {
                    if (j != cptAuvent || !uneStructure.isAuvent)
                    {
                        uneStructure.ConsoleE_cm[j] = 70;
                        NbConsoles--;
                    }
                    j++;
                }
                NbConsoles = num_Console50E.Value;
                while (NbConsoles != 0)
                {
                    if (j != cptAuvent || !uneStructure.isAuvent)
                    {
                        uneStructure.ConsoleE_cm[j] = 50;
                        NbConsoles--;
                    }
                    j++;
                }
                NbConsoles = num_Console30E.Value;
                while (NbConsoles != 0)
                {
                    if (j != cptAuvent || !uneStructure.isAuvent)
                    {
                        uneStructure.ConsoleE_cm[j] = 30;
                        NbConsoles--;
                    }
                    j++;
                }
            }

            if (nbConsolesI != 0)
            {
                j = 0;
                NbConsoles = num_Console100I.Value;
                while (NbConsoles != 0)
                {
                    uneStructure.ConsoleI_cm[j] = 100;
                    j++;
                    NbConsoles--;
                }
                NbConsoles = num_Console70I.Value;
                while (NbConsoles != 0)
                {
                    uneStructure.ConsoleI_cm[j] = 70;
                    j++;
                    NbConsoles--;
                }
                NbConsoles = num_Console50I.Value;
                while (NbConsoles != 0)
                {
                    uneStructure.ConsoleI_cm[j] = 50;
                    j++;
                    NbConsoles--;
                }
                NbConsoles = num_Console30I.Value;
                while (NbConsoles != 0)
                {
                    uneStructure.ConsoleI_cm[j] = 30;
                    j++;
                    NbConsoles--;
                }
            }

            if (nbConsolesD != 0)
            {
                j = 0;
                NbConsoles = num_Console100D.Value;
                while (NbConsoles != 0)
                {
                    uneStructure.ConsoleD_cm[j] = 100;
                    j++;
                    NbConsoles--;
                }
                NbConsoles = num_Console70D.Value;
                while (NbConsoles != 0)
                {
                    uneStructure.ConsoleD_cm[j] = 70;
                    j++;
                    NbConsoles--;
                }
                NbConsoles = num_Console50D.Value;
                while (NbConsoles != 0)
                {
                    uneStructure.ConsoleD_cm[j] = 50;
                    j++;
                    NbConsoles--;
                }
                NbConsoles = num_Console30D.Value;
                while (NbConsoles != 0)
                {
                    uneStructure.ConsoleD_cm[j] = 30;
                    j++;
                    NbConsoles--;
                }
            }
        }

        /// <summary>
        /// Sets cptAuvent, the E slot that Console leaves empty, from hauteur alone. hauteurMax is
        /// currentHauteur - 2 * trunc(hauteur / 2) + 4, so the loop runs trunc(hauteur / 2) - 2
        /// times, or not at all when that is not positive. Example: hauteur 10 gives trunc 5,
        /// currentHauteur 9.9809 and hauteurMax 3.9809; the steps 7.9809, 5.9809 and 3.9809 stop at
        /// equality, so cptAuvent is 3. Hauteur 5 gives hauteurMax equal to currentHauteur, so
        /// cptAuvent is 0. Each result is rounded to four decimals before it is compared.
        /// </summary>
        public void CalculCompteurAuventConsole()
        {
            int hauteurTrappeAcces = 0;
            float currentHauteur = hauteur;
            cptAuvent = 0;

            hauteurTrappeAcces = Convert.ToInt16(Math.Truncate(currentHauteur / 2));
            currentHauteur = (float)Math.Round(currentHauteur - 0.01915f, 4);
            float hauteurMax = (float)Math.Round(currentHauteur - 2 * hauteurTrappeAcces + 4, 4);

            while (currentHauteur > hauteurMax)
            {
                cptAuvent += 1;
                currentHauteur = (float)Math.Round(currentHauteur - 2, 4);
            }
        }

        /// <summary>
        /// On met à jour les listes à chaque fois pour récupérer ou supprimer les mailles particullières
        /// </summary>
        /// <param name="index">l'index en cours</param>
        private void MaJOrdreMaille(int index)
        {
            int indexAUtilise = 0;
            int cpt = 0;
            // lb_NbDegagement.Text must hold an integer, or int.Parse throws FormatException.
            int nbDegagementMax = int.Parse(lb_NbDegagement.Text);
            bool found = false;

            // Flags are read in pairs: the first true opens a dégagement, and the next true closes
            // it, raises cpt and moves i one further. The slot just after a closing flag is
            // therefore tested by the match below but never read as a flag. Example: flags [T, T,
            // F, ...] with nbDegagementMax 1 reach cpt 1 at i = 1 and test slot 2 first.
            for (int i = 0; i < uneStructure.degagementMaille.Length; i++)
            {
                if (uneStructure.degagementMaille[i])
                {
                    if (!found)
                    {
                        found = true;
                    }
                    else
                    {
                        cpt++;
                        i++;
                        found = false;
                    }
                }

                // Once every shown clearance has been counted, the first ordinary slot whose bay
                // number minus one equals index is chosen. That slot is the one removed.
                // If no slot matches, indexAUtilise stays 0 and slot 0 is removed.
                if (cpt == nbDegagementMax && uneStructure.OrdreMailles[i] - 1 == index && !uneStructure.degagementMaille[i])
                {
                    indexAUtilise = i;
                    break;
                }
            }

            List<int> li_OrdreM = new List<int>();
            List<bool> li_OrdreD = new List<bool>();
            List<bool> li_OrdreA = new List<bool>();
            List<float> li_hauteurD = new List<float>();
            List<int> li_index = new List<int>();
            List<bool> li_dM = new List<bool>();

            // The last slot of each array is left out and index indexAUtilise is dropped, so each
            // rebuilt array ends up one entry shorter. OrdreDiago and OrdreAcces must be at least
            // OrdreMailles.Length - 1 long.
            for (int i = 0; i < uneStructure.OrdreMailles.Length - 1; i++)
            {
                if (i != indexAUtilise)
                {
                    li_OrdreM.Add(uneStructure.OrdreMailles[i]);
                    li_OrdreD.Add(uneStructure.OrdreDiago[i]);
                    li_OrdreA.Add(uneStructure.OrdreAcces[i]);
                    // hauteurDegagement and OrdreDegag may be shorter than OrdreMailles; missing
                    // positions are padded with 0.
                    if (i <= uneStructure.hauteurDegagement.Length - 1)
                    {
                        li_hauteurD.Add(uneStructure.hauteurDegagement[i]);
                    }
                    else
                    {
                        li_hauteurD.Add(0);
                    }
                    if (i <= uneStructure.OrdreDegag.Length - 1)
                    {
                        li_index.Add(uneStructure.OrdreDegag[i]);
                    }
                    else
                    {
                        li_index.Add(0);
                    }
                }
            }
            // degagementMaille is filtered over its own length, dropping the same index and
            // leaving out its own last slot.
            for (int i = 0; i < uneStructure.degagementMaille.Length - 1; i++)
            {
                if (i != indexAUtilise)
                {
                    li_dM.Add(uneStructure.degagementMaille[i]);
                }
            }

            // Each array gets one spare slot after the copied entries; the OrdreMailles spare is
            // set to -1 below, while the others keep false or 0. Example: OrdreMailles [3, 1, 2,
            // 4, -1] with indexAUtilise 1 becomes [3, 2, 4, -1].
            uneStructure.OrdreMailles = new int[li_OrdreM.Count + 1];
            uneStructure.OrdreDiago = new bool[li_OrdreD.Count + 1];
            uneStructure.OrdreAcces = new bool[li_OrdreA.Count + 1];
            uneStructure.hauteurDegagement = new float[li_hauteurD.Count + 1];
            uneStructure.degagementMaille = new bool[li_dM.Count + 1];
            uneStructure.OrdreDegag = new int[li_index.Count + 1];

            for (int i = 0; i < uneStructure.OrdreMailles.Length - 1; i++)
            {
                uneStructure.OrdreMailles[i] = li_OrdreM[i];
                uneStructure.OrdreDiago[i] = li_OrdreD[i];
                uneStructure.OrdreAcces[i] = li_OrdreA[i];
                uneStructure.hauteurDegagement[i] = li_hauteurD[i];
                uneStructure.OrdreDegag[i] = li_index[i];
            }

            uneStructure.OrdreMailles[li_OrdreM.Count] = -1;
            for (int i = 0; i < uneStructure.degagementMaille.Length - 1; i++)
            {
                uneStructure.degagementMaille[i] = li_dM[i];
            }
        }
        #endregion

        #region Evenements

        /// <summary>
        /// Méthode qui se lance lors de la modification de la hauteur de l'échafaudage
        /// On empêche la modification de la hauteur lorsqu'il y a un dégagement
        /// Si la hauteur est inférieure à 4.5m on bloque l'accès à la case à cocher des passages piétons
        /// sinon on peut le cocher
        /// On démarre la méthode CalculDegagementPossible()
        /// On met à jour la largeur et la hauteur stabilisation
        /// on met aussi à jour les consoles 
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void tb_Hauteur_TextChanged(object sender, EventArgs e)
        {
            try
            {
                // hauteur is parsed only when the text is non-empty and isDegagement is false;
                // otherwise the field keeps its last value.
                if (tb_Hauteur.Text != "" && !uneStructure.isDegagement)
                {
                    // A leading separator gets a 0 prefix and the caret moves to the end. Writing
                    // Text raises TextChanged again, so the nested call handles the prefixed text
                    // before this one continues.
                    if (tb_Hauteur.Text.ToString().StartsWith(".") || tb_Hauteur.Text.ToString().StartsWith(","))
                    {
                        tb_Hauteur.Text = "0" + tb_Hauteur.Text.ToString();
                        tb_Hauteur.SelectionStart = tb_Hauteur.Text.Length;
                    }
                    // Both '.' and ',' become Separateur before float.Parse, which uses the
                    // current culture; a parse failure lands in the outer catch.
                    hauteur = float.Parse((tb_Hauteur.Text.Replace(".", Separateur).Replace(",", Separateur)));
                    // Above 50, writing "50" re-enters the handler, which runs the update path
                    // with 50, and this call then runs it again.
                    if (hauteur > 50)
                    {
                        MessageBox.Show(string.Format(this.maRM.GetString("SF_HauteurLimite"), "50") + "\n" + this.maRM.GetString("HauteurLimite1"), this.maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        tb_Hauteur.Text = "50";
                        hauteur = 50;
                    }
                }

                if (uneStructure.isDegagement)
                {
                    MessageBox.Show(this.maRM.GetString("HauteurLimiteDegag"), this.maRM.GetString("HauteurLimiteDegagHeader"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    // The handler is detached while the text is reverted, so the revert neither
                    // re-enters it nor shows the message again; hauteur 12.5 is written back as
                    // "12.50" in the current culture.
                    tb_Hauteur.TextChanged -= tb_Hauteur_TextChanged;
                    tb_Hauteur.Text = hauteur.ToString("0.00");
                    tb_Hauteur.TextChanged += tb_Hauteur_TextChanged;
                }
                else
                {
                    if (tb_Hauteur.Text != "")
                    {
                        try
                        {
                            Maj_L_H_S(); //Mise à jour de la largeur, de la hauteur et de la sortie du pied réglable 
                            Calcul_SortieSR();
                            // Below 4.5, cb_PassagePieton is disabled and unchecked and cb_Auvent
                            // is unchecked; from 4.5 up the box is only re-enabled and stays
                            // unchecked.
                            if (hauteur < 4.5)
                            {
                                cb_PassagePieton.Enabled = false;
                                cb_PassagePieton.Checked = false;
                                cb_Auvent.Checked = false;

                            }
                            else
                            {
                                cb_PassagePieton.Enabled = true;
                            }

                            IsAuventPossible();
                                
                            // Below 2.75 BT_Degagement is disabled; above it the button is enabled
                            // only when CalculDegagementPossible returns true. At exactly 2.75, or
                            // when that call returns false, the button keeps its current state.
                            if (hauteur < 2.75f)
                            {
                                BT_Degagement.Enabled = false;
                            }
                            else if (hauteur > 2.75f && CalculDegagementPossible())
                            {
                                BT_Degagement.Enabled = true;
                            }
                            MaJHauteurStab();
                            // The console combo boxes are refreshed only when isConsole is set.
                            if (uneStructure.isConsole)
                            {
                                MaJCbbConsole();
                            }
                        }
                        catch (System.FormatException)
                        {
                            // A FormatException raised by the update methods writes the last
                            // hauteur back as text, which re-enters this handler.
                            MessageBox.Show(this.maRM.GetString("ErreurSaisieNumerique"), this.maRM.GetString("ErreurSaisie"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            tb_Hauteur.Text = hauteur.ToString("0.00");
                        }
                        catch (Exception ex)
                        {
                            // Any other exception is wrapped in a NoemiError that is shown and
                            // then pushed; the text is left as typed.
                            NoemiError err = new NoemiError(this.maRM.GetString("ErreurSaisie"), "\nNoemi.Ent_Automatique.tb_Hauteur_TextChanged()", ex.Message);
                            err.ShowError();
                            err.PushError();
                        }
                    }
                    else
                    {
                        // An empty box is replaced by "0"; that write re-enters the handler, which
                        // parses 0 and runs the update path before hauteur is set to 0 here.
                        tb_Hauteur.Text = "0";
                        hauteur = 0;
                    }
                }
            }
            catch (FormatException) // On remet la dernière hauteur valide
            {
                // Writing the text re-enters this handler with a value that parses.
                MessageBox.Show(this.maRM.GetString("ErreurSaisieNumerique"), this.maRM.GetString("ErreurSaisie"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                tb_Hauteur.Text = hauteur.ToString("0.00");
            }
        }

        /// <summary>
        /// choixHauteurRoues runs only when the height box loses focus and cbb_ChoixSR is at index
        /// 5 or beyond, not on each keystroke.
        /// </summary>
        private void tb_Hauteur_Leave(object sender, EventArgs e)
        {
            if (cbb_ChoixSR.SelectedIndex >= 5)
            {
                choixHauteurRoues();
            }
        }

        /// <summary>
        /// Adds 0.5 only while the result stays at or below 50, so 49.7 does nothing and 50 cannot
        /// be reached from it. No change is allowed while isDegagement is set.
        /// </summary>
        private void bt_hauteurUp_Click(object sender, EventArgs e)
        {
            if (uneStructure.isDegagement)
            {
                MessageBox.Show(this.maRM.GetString("HauteurLimiteDegag"), this.maRM.GetString("HauteurLimiteDegagHeader"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                return;
            }
            if (hauteur + 0.5f <= 50)
            {
                hauteur += 0.5f;
                afficherHauteur();

            }
        }

        /// <summary>
        /// Subtracts 0.5 only while the result stays strictly above 0, so 0.5 is the lowest value
        /// this reaches, and 0.3 stays 0.3.
        /// </summary>
        private void bt_hauteurDown_Click(object sender, EventArgs e)
        {
            if (uneStructure.isDegagement)
            {
                MessageBox.Show(this.maRM.GetString("HauteurLimiteDegag"), this.maRM.GetString("HauteurLimiteDegagHeader"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                return;
            }

            if (hauteur - 0.5f > 0)
            {
                hauteur -= 0.5f;
                afficherHauteur();
            }
        }

        /// <summary>
        /// Suppresses every key except digits, backspace and a single '.' or ','. The separator
        /// test counts both characters across the whole current text, selected part included, so
        /// "12.5" refuses a second '.' or ','; "12" accepts ',' and becomes "12,".
        /// </summary>
        private void tb_Hauteur_KeyPress(object sender, KeyPressEventArgs e)
        {
            int u = 0;
            string c = e.KeyChar.ToString();
            TextBox sdr = (TextBox)sender; //va voir le text pour avoir les . ou ,
            int i = 0;
            e.Handled = int.TryParse(e.KeyChar.ToString(), out u) ? false : true;
            foreach (char charCourant in sdr.Text)
            {
                if (charCourant.ToString().Equals(".") || charCourant.ToString().Equals(",")) i += 1;
            }
            if ((e.Handled && i == 0))
            {
                e.Handled = c.Equals(".") ? false : true;
                if (e.Handled) e.Handled = c.Equals(",") ? false : true;
            }
            if (e.Handled)
            {
                e.Handled = e.KeyChar.ToString().Equals("\b") ? false : true;
            }
        }

        /// <summary>
        /// Key values 38 and 40 follow the same rules as bt_hauteurUp_Click and
        /// bt_hauteurDown_Click: blocked while isDegagement is set, 0.5 steps, at most 50 and
        /// strictly above 0.
        /// </summary>
        private void tb_Hauteur_KeyDown(object sender, KeyEventArgs e)
        {
            int x = int.Parse(e.KeyValue.ToString());
            //Fleche Haut
            if (x == 38)
            {
                if (uneStructure.isDegagement)
                {
                    MessageBox.Show(this.maRM.GetString("HauteurLimiteDegag"), this.maRM.GetString("HauteurLimiteDegagHeader"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    return;
                }
                if (hauteur + 0.5f <= 50)
                {
                    hauteur += 0.5f;
                    afficherHauteur();

                }
            }
            //Flèche Bas
            else if (x == 40)
            {
                if (uneStructure.isDegagement)
                {
                    MessageBox.Show(this.maRM.GetString("HauteurLimiteDegag"), this.maRM.GetString("HauteurLimiteDegagHeader"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    return;
                }

                if (hauteur - 0.5f > 0)
                {
                    hauteur -= 0.5f;
                    afficherHauteur();
                }
            }
        }
        #endregion


    }
}
