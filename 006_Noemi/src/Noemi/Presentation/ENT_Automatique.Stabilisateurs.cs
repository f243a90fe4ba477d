/*
 * Keeps the form's controls and the shared uneStructure object in step for the stabiliser sides,
 * pedestrian passage, awning, mesh counts and height. Each stabiliser CheckedChanged handler
 * enables or disables that side's width and height combo boxes and then calls
 * CheckIfOneStabChecked, which toggles the matching console counters and ends in IsAuventPossible,
 * so every stabiliser change also re-decides whether cb_Auvent can be used.
 * EnregistrementStabilisateur copies the four sides into uneStructure, taking heights from combo
 * text and widths from om_Alsazo.mailleSizes. BloquerNUP derives bounds for the numeric controls
 * in pan_mailles and pan_acces from uneStructure.degagementMaille and OrdreMailles, and
 * afficherHauteur redisplays the height and re-runs the checks that depend on it.
 */
using Noemi.Metier;
using System;
using System.Data;
using System.Resources;
using System.Windows.Forms;

namespace Noemi.Presentation
{
    public partial class ENT_Automatique : System.Windows.Forms.Form
    {
        #region Code Windows Form

        #region -----------Méthodes-----------


        /// <summary>
        /// Selected indices and active flags are written for all four sides, but hauteur and
        /// largeur only for checked sides, so an unchecked side keeps whatever measurements it held
        /// before. A checked side whose height combo text is not a number in the current culture
        /// makes Convert.ToSingle throw.
        /// </summary>
        private void EnregistrementStabilisateur()
        {
            // isStabilisateur is true as soon as any one of the four side checkboxes is checked.
            uneStructure.isStabilisateur = cb_StabGauche.Checked || cb_StabInt.Checked || cb_StabExt.Checked || cb_StabDroite.Checked;
            uneStructure.stabGauche.active = cb_StabGauche.Checked;
            uneStructure.stabGauche.indexHauteur = cbb_HauteurStabGauche.SelectedIndex;
            uneStructure.stabGauche.indexLargeur = cbb_LargeurStabGauche.SelectedIndex;

            uneStructure.stabInterieur.active = cb_StabInt.Checked;
            uneStructure.stabInterieur.indexHauteur = cbb_HauteurStabInterieur.SelectedIndex;
            uneStructure.stabInterieur.indexLargeur = cbb_LargeurStabInterieur.SelectedIndex;

            uneStructure.stabExterieur.active = cb_StabExt.Checked;
            uneStructure.stabExterieur.indexHauteur = cbb_HauteurStabExterieur.SelectedIndex;
            uneStructure.stabExterieur.indexLargeur = cbb_LargeurStabExterieur.SelectedIndex;

            uneStructure.stabDroit.active = cb_StabDroite.Checked;
            uneStructure.stabDroit.indexHauteur = cbb_HauteurStabDroit.SelectedIndex;
            uneStructure.stabDroit.indexLargeur = cbb_LargeurStabDroit.SelectedIndex;

            // Height comes from the visible combo text, while width is looked up by selected index
            // in the shared size table.
            if (cb_StabGauche.Checked)
            {
                uneStructure.stabGauche.hauteur = Convert.ToSingle(cbb_HauteurStabGauche.Text);
                uneStructure.stabGauche.largeur = getLargeurStabilisateur(cbb_LargeurStabGauche.SelectedIndex);
            }
            if (cb_StabInt.Checked)
            {
                uneStructure.stabInterieur.hauteur = Convert.ToSingle(cbb_HauteurStabInterieur.Text);
                uneStructure.stabInterieur.largeur = getLargeurStabilisateur(cbb_LargeurStabInterieur.SelectedIndex);
            }
            if (cb_StabExt.Checked)
            {
                uneStructure.stabExterieur.hauteur = Convert.ToSingle(cbb_HauteurStabExterieur.Text);
                uneStructure.stabExterieur.largeur = getLargeurStabilisateur(cbb_LargeurStabExterieur.SelectedIndex);
            }
            if (cb_StabDroite.Checked)
            {
                uneStructure.stabDroit.hauteur = Convert.ToSingle(cbb_HauteurStabDroit.Text);
                uneStructure.stabDroit.largeur = getLargeurStabilisateur(cbb_LargeurStabDroit.SelectedIndex);
            }
        }

        /// <summary>
        /// Reads the element at selectedIndex through Array.GetValue and re-parses its text with
        /// the current culture; an index of -1, meaning no selection, makes GetValue throw.
        /// </summary>
        private float getLargeurStabilisateur(int selectedIndex)
        {
            return float.Parse(om_Alsazo.mailleSizes.GetValue(selectedIndex).ToString());
        }

        //Evenement PP
        private void cb_PassagePieton_CheckedChanged(object sender, EventArgs e)
        {
            // Checking the pedestrian passage disables cb_AjMoiseSol and enables the three passage
            // combos; the console combos are refreshed only when cb_Consoles is also checked.
            if (((CheckBox)sender).Checked)
            {
                uneStructure.isPassagePieton = true;
                cb_AjMoiseSol.Enabled = false;
                cbb_MoiseB.Enabled = true;
                cbb_DiagoP.Enabled = true;
                cbb_OrientationPP.Enabled = true;
                if (cb_Consoles.Checked)
                {
                    MaJCbbConsole();
                }
            }
            else
            {
                uneStructure.isPassagePieton = false;
                cb_AjMoiseSol.Enabled = true;
                cbb_MoiseB.Enabled = false;
                cbb_DiagoP.Enabled = false;
                cbb_OrientationPP.Enabled = false;
            }
            // Runs after either branch, so unchecking the passage also re-evaluates stabiliser
            // availability.
            CheckIfStabIsPossible();
        }

        //Evenement Moise sous-sol
        private void check_AjMoiseSol_CheckedChanged(object sender, EventArgs e)
        {
            // Mirrors the checkbox state straight into uneStructure.AjoutMoiseSol, with no other
            // controls affected.
            if (((CheckBox)sender).Checked)
            {
                uneStructure.AjoutMoiseSol = true;
            }
            else
            {
                uneStructure.AjoutMoiseSol = false;
            }
        }

        /// <summary>
        /// While any side is checked, the four console counters (30, 50, 70, 100) are disabled on
        /// each checked side and enabled on the others, with the G, I, E and D suffixes matching
        /// the left, interior, exterior and right checkboxes, and the pedestrian passage is locked.
        /// cbb_TypeCsl and BT_OrdreConsole are only re-enabled in the branch where no side is
        /// checked.
        /// </summary>
        private void CheckIfOneStabChecked()
        {
            if (cb_StabDroite.Checked || cb_StabExt.Checked || cb_StabGauche.Checked || cb_StabInt.Checked)
            {
                if (cb_StabGauche.Checked) { num_Console30G.Enabled = false; num_Console50G.Enabled = false; num_Console70G.Enabled = false; num_Console100G.Enabled = false; }
                else { num_Console30G.Enabled = true; num_Console50G.Enabled = true; num_Console70G.Enabled = true; num_Console100G.Enabled = true; }
                if (cb_StabInt.Checked) { num_Console30I.Enabled = false; num_Console50I.Enabled = false; num_Console70I.Enabled = false; num_Console100I.Enabled = false; }
                else { num_Console30I.Enabled = true; num_Console50I.Enabled = true; num_Console70I.Enabled = true; num_Console100I.Enabled = true; }
                if (cb_StabExt.Checked) { num_Console30E.Enabled = false; num_Console50E.Enabled = false; num_Console70E.Enabled = false; num_Console100E.Enabled = false; }
                else { num_Console30E.Enabled = true; num_Console50E.Enabled = true; num_Console70E.Enabled = true; num_Console100E.Enabled = true; }
                if (cb_StabDroite.Checked) { num_Console30D.Enabled = false; num_Console50D.Enabled = false; num_Console70D.Enabled = false; num_Console100D.Enabled = false; }
                else { num_Console30D.Enabled = true; num_Console50D.Enabled = true; num_Console70D.Enabled = true; num_Console100D.Enabled = true; }
                cb_PassagePieton.Enabled = false;
            }
            else
            {
                num_Console30G.Enabled = true;
                num_Console30I.Enabled = true;
                num_Console30E.Enabled = true;
                num_Console30D.Enabled = true;

                num_Console50G.Enabled = true;
                num_Console50I.Enabled = true;
                num_Console50E.Enabled = true;
                num_Console50D.Enabled = true;

                num_Console70G.Enabled = true;
                num_Console70I.Enabled = true;
                num_Console70E.Enabled = true;
                num_Console70D.Enabled = true;

                num_Console100G.Enabled = true;
                num_Console100I.Enabled = true;
                num_Console100E.Enabled = true;
                num_Console100D.Enabled = true;

                cbb_TypeCsl.Enabled = true;
                BT_OrdreConsole.Enabled = true;
                cb_PassagePieton.Enabled = true;
            }
            // Runs on every call, because the exterior side and the exterior console counts both
            // feed the awning decision.
            IsAuventPossible();
        }

        /// <summary>
        /// All three conditions must hold: height strictly above 4.5 (4.5 itself fails),
        /// ConsoleAuvent true and the exterior side unchecked.
        /// </summary>
        private void IsAuventPossible()
        {
            if (hauteur > 4.5f && ConsoleAuvent() && !cb_StabExt.Checked)
            {
                cb_Auvent.Enabled = true;
            }
            else
            {
                cb_Auvent.Enabled = false;
            }
        }

        /// <summary>
        /// Returns false only when the four exterior console counters add up to exactly
        /// Nb_Niveau(). For example, with 2 levels, 1 + 1 + 0 + 0 gives false, while 1 console or 3
        /// consoles give true.
        /// </summary>
        private bool ConsoleAuvent()
        {
            bool res = true;
            int nbNiveau = Nb_Niveau();
            decimal nbConsole = num_Console30E.Value + num_Console50E.Value + num_Console70E.Value + num_Console100E.Value;
            if (nbNiveau == nbConsole)
            {
                res = false;
            }

            return res;
        }

        /// <summary>
        /// Only enables or disables the left side's combos; the shared console and awning update
        /// follows.
        /// </summary>
        private void cb_StabGauche_CheckedChanged(object sender, EventArgs e)
        {
            if (((CheckBox)sender).Checked)
            {
                cbb_LargeurStabGauche.Enabled = true;
                cbb_HauteurStabGauche.Enabled = true;
            }
            else
            {
                cbb_LargeurStabGauche.Enabled = false;
                cbb_HauteurStabGauche.Enabled = false;
            }
            CheckIfOneStabChecked();
        }

        /// <summary>
        /// Checking the interior side may offer to move cbb_AmarrageBache to index 0 and then asks
        /// for confirmation when cbb_GardeCorps is at index 0. Declining sets cb_StabInt.Checked
        /// back to false, which re-enters this handler through its unchecked branch before the
        /// outer call finishes, so CheckIfOneStabChecked runs twice.
        /// </summary>
        private void cb_StabInt_CheckedChanged(object sender, EventArgs e)
        {
            if (((CheckBox)sender).Checked)
            {
                if (cbb_AmarrageBache.SelectedIndex != 0 && cbb_AmarrageBache.SelectedIndex != 1)
                {
                    if (MessageBox.Show(maRM.GetString("InfoStabilisateur"), maRM.GetString("Info"), MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk) == DialogResult.Yes)
                    {
                        // The SelectedIndexChanged handler is detached around the assignment so
                        // that changing the index here does not run
                        // cbb_AmarrageBache_SelectedIndexChanged.
                        cbb_AmarrageBache.SelectedIndexChanged -= new System.EventHandler(cbb_AmarrageBache_SelectedIndexChanged);
                        cbb_AmarrageBache.SelectedIndex = 0;
                        cbb_AmarrageBache.SelectedIndexChanged += new System.EventHandler(cbb_AmarrageBache_SelectedIndexChanged);
                    }
                }
                // Defaults to Yes, so no question is asked when cbb_GardeCorps is already off
                // index 0.
                DialogResult result = DialogResult.Yes;
                if (cbb_GardeCorps.SelectedIndex == 0)
                {
                    result = MessageBox.Show(maRM.GetString("InfoStabInt"), maRM.GetString("Avertissement"), MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk);
                }
                if (result == DialogResult.Yes)
                {
                    cbb_LargeurStabInterieur.Enabled = true;
                    cbb_HauteurStabInterieur.Enabled = true;
                    // While the interior side is on, cbb_GardeCorps is forced to index 1 and
                    // locked; the unchecked branch puts it back to index 0 and unlocks it.
                    cbb_GardeCorps.SelectedIndex = 1;
                    cbb_GardeCorps.Enabled = false;
                }
                else
                {
                    cb_StabInt.Checked = false;
                }
            }
            else
            {
                // On unchecking, the switch of cbb_AmarrageBache to index 2 is only offered when
                // it currently sits at 0 or 1.
                if (cbb_AmarrageBache.SelectedIndex == 0 || cbb_AmarrageBache.SelectedIndex == 1)
                {
                    if (MessageBox.Show(maRM.GetString("InfoAjoutAmarrages"), maRM.GetString("Info"), MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk) == DialogResult.Yes)
                    {
                        cbb_AmarrageBache.SelectedIndexChanged -= new System.EventHandler(cbb_AmarrageBache_SelectedIndexChanged);
                        cbb_AmarrageBache.SelectedIndex = 2;
                        cbb_AmarrageBache.SelectedIndexChanged += new System.EventHandler(cbb_AmarrageBache_SelectedIndexChanged);
                    }
                }
                cbb_LargeurStabInterieur.Enabled = false;
                cbb_HauteurStabInterieur.Enabled = false;
                cbb_GardeCorps.SelectedIndex = 0;
                cbb_GardeCorps.Enabled = true;
            }
            CheckIfOneStabChecked();
        }

        /// <summary>
        /// Uses the same cbb_AmarrageBache prompts as the interior side, without touching
        /// cbb_GardeCorps.
        /// </summary>
        private void cb_StabExt_CheckedChanged(object sender, EventArgs e)
        {
            if (((CheckBox)sender).Checked)
            {
                if (cbb_AmarrageBache.SelectedIndex != 0 && cbb_AmarrageBache.SelectedIndex != 1)
                {
                    if (MessageBox.Show(maRM.GetString("InfoStabilisateur"), maRM.GetString("Info"), MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk) == DialogResult.Yes)
                    {
                        cbb_AmarrageBache.SelectedIndexChanged -= new System.EventHandler(cbb_AmarrageBache_SelectedIndexChanged);
                        cbb_AmarrageBache.SelectedIndex = 0;
                        cbb_AmarrageBache.SelectedIndexChanged += new System.EventHandler(cbb_AmarrageBache_SelectedIndexChanged);
                    }
                }
                cbb_LargeurStabExterieur.Enabled = true;
                cbb_HauteurStabExterieur.Enabled = true;
            }
            else
            {
                if (cbb_AmarrageBache.SelectedIndex == 0 || cbb_AmarrageBache.SelectedIndex == 1)
                {
                    if (MessageBox.Show(maRM.GetString("InfoAjoutAmarrages"), maRM.GetString("Info"), MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk) == DialogResult.Yes)
                    {
                        cbb_AmarrageBache.SelectedIndexChanged -= new System.EventHandler(cbb_AmarrageBache_SelectedIndexChanged);
                        cbb_AmarrageBache.SelectedIndex = 2;
                        cbb_AmarrageBache.SelectedIndexChanged += new System.EventHandler(cbb_AmarrageBache_SelectedIndexChanged);
                    }
                }
                cbb_LargeurStabExterieur.Enabled = false;
                cbb_HauteurStabExterieur.Enabled = false;
            }
            // Checking this side disables cb_Auvent through IsAuventPossible, but it does not
            // clear an awning that is already checked.
            CheckIfOneStabChecked();
        }

        /// <summary>
        /// Only enables or disables the right side's combos, the same way as the left side.
        /// </summary>
        private void cb_StabDroite_CheckedChanged(object sender, EventArgs e)
        {
            if (((CheckBox)sender).Checked)
            {
                cbb_LargeurStabDroit.Enabled = true;
                cbb_HauteurStabDroit.Enabled = true;
            }
            else
            {
                cbb_LargeurStabDroit.Enabled = false;
                cbb_HauteurStabDroit.Enabled = false;
            }
            CheckIfOneStabChecked();
        }

        /// <summary>
        /// Keeps uneStructure.isAuvent and the two awning combos in step with the checkbox, then
        /// re-checks stabiliser availability.
        /// </summary>
        private void cb_Auvent_CheckedChanged(object sender, EventArgs e)
        {
            if (((CheckBox)sender).Checked)
            {
                uneStructure.isAuvent = true;
                cbb_ToleAuvent.Enabled = true;
                cbb_EpingleAuvent.Enabled = true;
            }
            else
            {
                uneStructure.isAuvent = false;
                cbb_ToleAuvent.Enabled = false;
                cbb_EpingleAuvent.Enabled = false;
            }
            CheckIfStabIsPossible();
        }

        /// <summary>
        /// Marks the mesh order as modified only while charge is true; value changes made while it
        /// is false leave the flag as it is.
        /// </summary>
        public void num_Diago_ValueChanged(object sender, EventArgs e)
        {
            if (charge)
            {
                uneStructure.isModifiedOrdreMaille = true;
            }
        }

        /// <summary>
        /// Does nothing when degagementMaille is null. The arrays have nine slots, each indexed by
        /// an OrdreMailles value minus one.
        /// </summary>
        public void BloquerNUP()
        {
            if (uneStructure.degagementMaille != null)
            {
                //Choix des NUP
                bool[] tabDegagement = uneStructure.degagementMaille;
                int[] nbMailleDegMax = new int[9];
                int[] nbMailleMax = new int[9];
                tabDegagement = uneStructure.degagementMaille;
                int[] ordreMailles = uneStructure.OrdreMailles;

                int indexMax = 0;
                // indexMax is one past the last true entry, or 0 when none is true.
                for (int i = tabDegagement.Length - 1; i >= 0; i--)
                {
                    if (tabDegagement[i])
                    {
                        indexMax = i + 1;
                        break;
                    }
                }
                // Counts the types of positions 0 to indexMax, but the loop stops before the last
                // array element. Example: degagementMaille [F,T,F,F] with OrdreMailles [2,3,2,1]
                // gives indexMax 2 and counts positions 0 to 2, so type 2 gets 2 and type 3 gets
                // 1.
                for (int i = 0; i < tabDegagement.Length - 1; i++)
                {
                    if (i <= indexMax)
                    {
                        nbMailleDegMax[ordreMailles[i] - 1]++;
                    }
                }
                // Every control in pan_mailles is cast to NumericUpDown and its TabIndex 1 to 9
                // selects its slot; a control of another type makes the foreach cast throw.
                foreach (NumericUpDown num_Maille in pan_mailles.Controls)
                {
                    // If the new Minimum is above the current Value, NumericUpDown raises Value to
                    // it, so the next line records the value after that adjustment.
                    num_Maille.Minimum = nbMailleDegMax[num_Maille.TabIndex - 1];
                    nbMailleMax[num_Maille.TabIndex - 1] = (int)num_Maille.Value;
                }
                bool hasDeg = false;
                for (int i = 0; i < tabDegagement.Length; i++)
                {
                    if (tabDegagement[i]) { hasDeg = true; }
                }
                if (hasDeg)
                {
                    // Recounts only the positions actually flagged; in the example above only
                    // position 1 counts, giving type 3 a count of 1.
                    nbMailleDegMax = new int[9];

                    for (int i = 0; i < tabDegagement.Length; i++)
                    {
                        if (tabDegagement[i])
                        {
                            nbMailleDegMax[ordreMailles[i] - 1]++;
                        }
                    }
                    // Controls in pan_acces use TabIndex 11 to 19, mapped to slot TabIndex - 11. A
                    // type with flagged positions gets its pan_mailles value minus that count, so
                    // a value of 5 with 1 flagged gives a maximum of 4.
                    foreach (NumericUpDown num_Maille in pan_acces.Controls)
                    {
                        if (nbMailleDegMax[num_Maille.TabIndex - 11] != 0)
                        {
                            num_Maille.Maximum = nbMailleMax[num_Maille.TabIndex - 11] - nbMailleDegMax[num_Maille.TabIndex - 11];
                        }
                        else
                        {
                            // 99 applies to types that have no flagged positions.
                            num_Maille.Maximum = 99;
                        }
                    }
                }
                else
                {
                    foreach (NumericUpDown num_Maille in pan_acces.Controls)
                    {
                        // With nothing flagged, each pan_acces maximum is simply the matching
                        // pan_mailles value.
                        num_Maille.Maximum = nbMailleMax[num_Maille.TabIndex - 11];
                    }
                }
            }

        }
        /// <summary>
        /// Returns true without any dialog when the height, converted to decimal with at most seven
        /// significant digits, equals hauteurInf or hauteurSup. Otherwise it asks through
        /// ENT_Hauteur_Roues. After OK, it returns false if a clearance exists, or else adopts the
        /// chosen height, redisplays it and returns true. Any other dialog result returns false.
        /// </summary>
        private bool choixHauteurRoues()
        {
            bool res = true;
            decimal hauteurTemp = Convert.ToDecimal(hauteur);

            if ((hauteurTemp != hauteurInf) && (hauteurTemp != hauteurSup))
            {
                ENT_Hauteur_Roues hauteurRoues = new Presentation.ENT_Hauteur_Roues(hauteurInf, hauteurSup);
                if (hauteurRoues.ShowDialog() == DialogResult.OK)
                {
                    if (uneStructure.isDegagement)
                    {
                        System.Windows.Forms.MessageBox.Show(maRM.GetString("HauteurLimiteDegag"), maRM.GetString("HauteurLimiteDegagHeader"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        res = false;
                    }
                    else
                    {
                        hauteur = Convert.ToSingle(hauteurRoues.hauteur);
                        afficherHauteur();
                    }
                }
                else
                {
                    res = false;
                }
            }
            return res;
        }

        private void afficherHauteur()
        {
            // The handler is detached so that writing the formatted value, for example 4.5 shown
            // as "4.50", does not re-enter tb_Hauteur_TextChanged.
            tb_Hauteur.TextChanged -= new System.EventHandler(tb_Hauteur_TextChanged);
            tb_Hauteur.Text = hauteur.ToString("0.00");
            tb_Hauteur.TextChanged += new System.EventHandler(tb_Hauteur_TextChanged);
            Maj_L_H_S();
            Calcul_SortieSR();

            // Below 4.5 both options are unchecked, which fires their CheckedChanged handlers and
            // clears isPassagePieton and isAuvent.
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

            // Below 2.75 the button is disabled. At exactly 2.75, or above it when
            // CalculDegagementPossible is false, the button keeps its previous state.
            if (hauteur < 2.75f)
            {
                BT_Degagement.Enabled = false;
            }
            else
            {
                if (hauteur > 2.75f && CalculDegagementPossible())
                {
                    BT_Degagement.Enabled = true;
                }
            }

            // Stabiliser heights are refreshed after every height change, and console combos only
            // when uneStructure.isConsole is set.
            MaJHauteurStab();
            if (uneStructure.isConsole) { MaJCbbConsole(); }
        }
        #endregion
        /// <summary>
        /// Disposes the components container only during explicit disposal, then lets the base form
        /// release its own resources.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
                if (components != null)
                    components.Dispose();
            base.Dispose(disposing);
        }
        #endregion
    }
}
