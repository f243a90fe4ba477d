/*
 * Keeps the scaffold settings on this form consistent with one another and copies them into
 * `uneStructure`. The mesh count handlers pass their access and diagonal spinners to
 * `NbMailleChange`. When a count drops, they may reorder the release meshes, and they re-enable
 * the pedestrian passage. `Maj_L_H_S` derives the lengths, heights and surfaces shown from the
 * mesh counts, and `MaJCbbConsole` trims and caps the console counts on each of the four sides.
 * `Calcul_SortieSR` fills eight remainder labels through `Maj_labelsSortieSR`, and only the call
 * for the current calage and departure sets `hauteurInf`, `hauteurSup` and the departure combos.
 * `Enregistrement_Structure` reads those computed fields and labels back, so it gives current
 * values only after `Calcul_SortieSR` has run.
 */
using System;
using System.Resources;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Forms;
using System.Windows.Media;
using Noemi.Utilitaires;
using MigraDocCore.DocumentObjectModel;
using MigraDocCore.DocumentObjectModel.Shapes;
using MigraDocCore.DocumentObjectModel.Tables;
using MigraDocCore.Rendering;
using System.Data;
using System.Drawing;
using System.Windows.Documents;
using Paragraph = MigraDocCore.DocumentObjectModel.Paragraph;
using DocumentFormat.OpenXml.Bibliography;
using Noemi.Metier;

namespace Noemi.Presentation
{
    /// <summary>
    /// Fonctions de ENT_Automatique
    /// </summary>
    /// 
    public partial class ENT_Automatique : System.Windows.Forms.Form
    {

        #region Mailles

        #region Package Maille
    /// <summary>
    /// Handles a change of the count that `Maj_L_H_S` weights by 2.5 m. `NbMailleChange` receives
    /// this count, its matching access and diagonal spinners, and a flag that is true only when the
    /// count is zero.
    /// </summary>
    public void num_M250_ValueChanged(object sender, EventArgs e)
    {
        if (num_M250.Value.ToString() == "")
        {
            num_M250.Value = 0;
        }
        bool visible = (num_M250.Value == 0);
        NbMailleChange(num_M250, num_Ac250, num_Dia250, visible);

        // Reorders release meshes only when release data exists, no load is in progress
        // (`chargementDegag`), and the count fell below `SavedNUPValue`. The 7 is the slot this
        // size occupies in `NbMailles` when saving.
        if (uneStructure.degagementMaille != null && !chargementDegag && SavedNUPValue > num_M250.Value)
        {
            MaJOrdreMaille(7);
        }

        // Skipped during loading, so restoring saved values does not re-enable the pedestrian
        // release part way through.
        if (!chargementDegag)
        {
            Enable_DegagementPieton();
        }
    }
    /// <summary>
    /// Same flow as the 2.5 m handler, for the count weighted by 3 m in `Maj_L_H_S`.
    /// </summary>
    public void num_M300_ValueChanged(object sender, EventArgs e)
    {
        if (num_M300.Value.ToString() == "")
        {
            num_M300.Value = 0;
        }
        bool visible = (num_M300.Value == 0);
        NbMailleChange(num_M300, num_Ac300, num_Dia300, visible);

        // The 8 is this size's slot in `NbMailles`, the last of the nine sizes.
        if (uneStructure.degagementMaille != null && !chargementDegag && SavedNUPValue > num_M300.Value)
        {
            MaJOrdreMaille(8);
        }

        if (!chargementDegag)
        {
            Enable_DegagementPieton();
        }
    }
    /// <summary>
    /// Sums every child of `pan_acces`. The foreach casts each child to `NumericUpDown`, so any
    /// other control type placed in that panel throws `InvalidCastException`.
    /// </summary>
    public void num_Acces_ValueChanged(object sender, EventArgs e)
    {
        decimal sommeAcces = 0;
        foreach (NumericUpDown tempNum in pan_acces.Controls)
        {
            sommeAcces += tempNum.Value;
        }
        // The trap-door choice is usable only once at least one access exists. With every access
        // spinner at 0 it is disabled.
        if (sommeAcces >= 1)
        {
            cbb_TrappeAcces.Enabled = true;
        }
        else
        {
            cbb_TrappeAcces.Enabled = false;
        }

        // The mesh order is flagged as modified only once the form has finished loading
        // (`charge`), so populating the spinners does not mark it.
        if (charge)
        { uneStructure.isModifiedOrdreMaille = true; }
    }
    /// <summary>
    /// `longueur` is the sum of each mesh count times its length in metres (0.35, 0.5, 0.7, 1, 1.5,
    /// 1.8, 2, 2.5, 3). For example, two meshes weighted 2.5 and one weighted 1 give 6 m, and the
    /// working length shown is one metre more, 7 m.
    /// </summary>
    public void Maj_L_H_S()
    {
        longueur = (0.35F * (float)num_M035.Value) + (0.5F * (float)num_M050.Value) + (0.7F * (float)num_M070.Value) + (float)num_M100.Value + (1.5F * (float)num_M150.Value);
        longueur = longueur + (1.8F * (float)num_M180.Value) + (2F * (float)num_M200.Value) + (2.5F * (float)num_M250.Value) + (3F * (float)num_M300.Value);
        // Runs once `longueur` holds the new total and before the labels are refreshed.
        IsAuventPossible();
        // Scaffold height is the floor height plus 1 and working height is the floor height plus
        // 2, each rounded to 0.1 m. Surfaces use 2 decimals. For example, `hauteur` 4 and
        // `longueur` 6 give 5 m and 6 m heights, and surfaces 6 × 5 = 30 m² and 7 × 6 = 42 m².
        double cshauteur = Math.Round((double)(hauteur + 1), 1);
        double cahauteur = Math.Round((double)(hauteur + 2), 1);
        double Shz = Math.Round((double)(longueur * cshauteur), 2);
        double Sht = Math.Round((double)((longueur + 1) * cahauteur), 2);

        lb_LongueurEchafau.Text = longueur.ToString() + " m";
        lb_LongueurTravail.Text = (longueur + 1).ToString() + " m";
        lb_HauteurEchafau.Text = cshauteur.ToString() + " m";
        lb_HauteurTravail.Text = cahauteur.ToString() + " m";
        lb_surfaceEchafau.Text = Shz.ToString() + " m²";
        lb_SurfaceTravail.Text = Sht.ToString() + " m²";
    }   
    /// <summary>
    /// Tells whether the mesh total leaves room beyond the current number of releases, counting 3
    /// meshes per release plus one. `int.Parse` throws if `lb_NbDegagement` does not hold an
    /// integer.
    /// </summary>
    private bool CalculDegagementPossible() //method to calculate the no. of possible degagements based on no. of mailles, each degag uses up 3 mailles
    {
        bool possible = false;
        int totalMailles = 0;
        int nbDegagsPossib = int.Parse(lb_NbDegagement.Text);

        // Every child of `pan_mailles` is cast to `NumericUpDown`, so that panel must hold only
        // mesh spinners.
        foreach (NumericUpDown num in pan_mailles.Controls) //calculation based on how many mailles existed in NOEMI
        {
            totalMailles += (int)num.Value;
        }
        // The test is strict. With 2 releases the threshold is 2 × 3 + 1 = 7, so a total of 8
        // meshes returns true and a total of 7 returns false. With 0 releases, at least 2 meshes
        // are needed.
        nbDegagsPossib = (nbDegagsPossib * 3) + 1;
        if (nbDegagsPossib < totalMailles)
        {
            possible = true;
        }
        
        return possible;
    }
    #endregion
    /// <summary>
    /// Works side by side in the order G, E, I, D. For each side it detaches the side's
    /// ValueChanged handler, computes the allowed console total, removes excess consoles and sets
    /// each spinner's Maximum, then reattaches the handler. Setting Value, or lowering Maximum
    /// below Value, raises ValueChanged, so the handler is detached to keep these adjustments from
    /// re-entering it.
    /// </summary>
    private void MaJCbbConsole()
    {
        //Console G
        num_Console30G.ValueChanged -= new EventHandler(num_ConsoleG_ValueChanged);
        num_Console50G.ValueChanged -= new EventHandler(num_ConsoleG_ValueChanged);
        num_Console70G.ValueChanged -= new EventHandler(num_ConsoleG_ValueChanged);
        num_Console100G.ValueChanged -= new EventHandler(num_ConsoleG_ValueChanged);
        // `dist` counts how many sides had consoles removed. It is only tested after the last
        // side, so at most one message is shown per call.
        int maxi = Nb_Niveau();
        int dist = 0;
        decimal cas = num_Console30G.Value + num_Console50G.Value + num_Console70G.Value + num_Console100G.Value;

        // Floor index 1 allows a single console per side. Otherwise the level count from
        // `Nb_Niveau` drops by one when there is a pedestrian passage, for example 5 levels become
        // 4.
        if (cbb_NiveauPlancher.SelectedIndex == 1)
        { maxi = 1; }
        else
        {
            if (uneStructure.isPassagePieton)
            { maxi = maxi - 1; }
        }

        if (cas > maxi)
        {
            // Removes one console per pass from the first non-zero size in the order 30, 50, 70,
            // 100, so the smallest sizes go first. For example, with 30G = 2, 70G = 3 and `maxi` =
            // 3, both 30s are removed and the three 70s stay.
            while (cas > maxi)
            {
                if (num_Console30G.Value != 0)
                {
                    cas -= 1;
                    num_Console30G.Value -= 1;
                }
                else if (num_Console50G.Value != 0)
                {
                    cas -= 1;
                    num_Console50G.Value -= 1;
                }
                else if (num_Console70G.Value != 0)
                {
                    cas -= 1;
                    num_Console70G.Value -= 1;
                }
                else if (num_Console100G.Value != 0)
                {
                    cas -= 1;
                    num_Console100G.Value -= 1;
                }
            }
            dist += 1;
        }

        // When the side is full, each spinner's Maximum is frozen at its current value so no size
        // can grow. For example, with `maxi` 3, 30G = 1 and 50G = 2 give maxima 1, 2, 0 and 0.
        // Otherwise each spinner on its own may go up to `maxi`.
        if (cas == maxi)
        {
            num_Console30G.Maximum = num_Console30G.Value;
            num_Console50G.Maximum = num_Console50G.Value;
            num_Console70G.Maximum = num_Console70G.Value;
            num_Console100G.Maximum = num_Console100G.Value;
        }
        else
        {
            num_Console30G.Maximum = maxi;
            num_Console50G.Maximum = maxi;
            num_Console70G.Maximum = maxi;
            num_Console100G.Maximum = maxi;
        }
        IsAuventPossible();
        num_Console30G.ValueChanged += new EventHandler(num_ConsoleG_ValueChanged);
        num_Console50G.ValueChanged += new EventHandler(num_ConsoleG_ValueChanged);
        num_Console70G.ValueChanged += new EventHandler(num_ConsoleG_ValueChanged);
        num_Console100G.ValueChanged += new EventHandler(num_ConsoleG_ValueChanged);


        //Console E
        num_Console30E.ValueChanged -= new EventHandler(num_ConsoleE_ValueChanged);
        num_Console50E.ValueChanged -= new EventHandler(num_ConsoleE_ValueChanged);
        num_Console70E.ValueChanged -= new EventHandler(num_ConsoleE_ValueChanged);
        num_Console100E.ValueChanged -= new EventHandler(num_ConsoleE_ValueChanged);
        // The E side has the same limits as G, plus one fewer console when the awning is checked.
        // For example, 4 levels with an awning and no passage give 3.
        maxi = Nb_Niveau();
        cas = num_Console30E.Value + num_Console50E.Value + num_Console70E.Value + num_Console100E.Value;

        if (cbb_NiveauPlancher.SelectedIndex == 1)
        { maxi = 1; }
        else
        {
            if (uneStructure.isPassagePieton)
            { maxi = maxi - 1; }
        }
        if (cb_Auvent.Checked)
        { maxi = maxi - 1; }
        if (cas > maxi)
        {
            // The loop is entered only when `cas` exceeds `maxi` and drops by one per pass, so it
            // stops exactly at `maxi`.
            while (cas != maxi)
            {
                if (num_Console30E.Value != 0)
                {
                    cas -= 1;
                    num_Console30E.Value -= 1;
                }
                else if (num_Console50E.Value != 0)
                {
                    cas -= 1;
                    num_Console50E.Value -= 1;
                }
                else if (num_Console70E.Value != 0)
                {
                    cas -= 1;
                    num_Console70E.Value -= 1;
                }
                else if (num_Console100E.Value != 0)
                {
                    cas -= 1;
                    num_Console100E.Value -= 1;
                }
            }
            dist += 1;
        }

        if (cas == maxi)
        {
            num_Console30E.Maximum = num_Console30E.Value;
            num_Console50E.Maximum = num_Console50E.Value;
            num_Console70E.Maximum = num_Console70E.Value;
            num_Console100E.Maximum = num_Console100E.Value;
        }
        else
        {
            num_Console30E.Maximum = maxi;
            num_Console50E.Maximum = maxi;
            num_Console70E.Maximum = maxi;
            num_Console100E.Maximum = maxi;
        }
        IsAuventPossible();
        num_Console30E.ValueChanged += new EventHandler(num_ConsoleE_ValueChanged);
        num_Console50E.ValueChanged += new EventHandler(num_ConsoleE_ValueChanged);
        num_Console70E.ValueChanged += new EventHandler(num_ConsoleE_ValueChanged);
        num_Console100E.ValueChanged += new EventHandler(num_ConsoleE_ValueChanged);

        //Console I
        num_Console30I.ValueChanged -= new EventHandler(num_ConsoleI_ValueChanged);
        num_Console50I.ValueChanged -= new EventHandler(num_ConsoleI_ValueChanged);
        num_Console70I.ValueChanged -= new EventHandler(num_ConsoleI_ValueChanged);
        num_Console100I.ValueChanged -= new EventHandler(num_ConsoleI_ValueChanged);
        maxi = Nb_Niveau();
        cas = num_Console30I.Value + num_Console50I.Value + num_Console70I.Value + num_Console100I.Value;
        
        if (cbb_NiveauPlancher.SelectedIndex == 1)
        { maxi = 1; }
        else
        {
            if (uneStructure.isPassagePieton)
            { maxi = maxi - 1; }
        }
        if (cas > maxi)
        {
            while (cas != maxi)
            {
                if (num_Console30I.Value != 0)
                {
                    cas -= 1;
                    num_Console30I.Value -= 1;
                }
                else if (num_Console50I.Value != 0)
                {
                    cas -= 1;
                    num_Console50I.Value -= 1;
                }
                else if (num_Console70I.Value != 0)
                {
                    cas -= 1;
                    num_Console70I.Value -= 1;
                }
                else if (num_Console100I.Value != 0)
                {
                    cas -= 1;
                    num_Console100I.Value -= 1;
                }
            }
            dist += 1;
        }
        
        if (cas == maxi)
        {
            num_Console30I.Maximum = num_Console30I.Value;
            num_Console50I.Maximum = num_Console50I.Value;
            num_Console70I.Maximum = num_Console70I.Value;
            num_Console100I.Maximum = num_Console100I.Value;
        }
        else
        {
            num_Console30I.Maximum = maxi;
            num_Console50I.Maximum = maxi;
            num_Console70I.Maximum = maxi;
            num_Console100I.Maximum = maxi;
        }
        IsAuventPossible();
        num_Console30I.ValueChanged += new EventHandler(num_ConsoleI_ValueChanged);
        num_Console50I.ValueChanged += new EventHandler(num_ConsoleI_ValueChanged);
        num_Console70I.ValueChanged += new EventHandler(num_ConsoleI_ValueChanged);
        num_Console100I.ValueChanged += new EventHandler(num_ConsoleI_ValueChanged);

        //Console D
        num_Console30D.ValueChanged -= new EventHandler(num_ConsoleD_ValueChanged);
        num_Console50D.ValueChanged -= new EventHandler(num_ConsoleD_ValueChanged);
        num_Console70D.ValueChanged -= new EventHandler(num_ConsoleD_ValueChanged);
        num_Console100D.ValueChanged -= new EventHandler(num_ConsoleD_ValueChanged);
        // The D side uses the same limits as G, without the awning reduction.
        maxi = Nb_Niveau();
        cas = num_Console30D.Value + num_Console50D.Value + num_Console70D.Value + num_Console100D.Value;

        if (cbb_NiveauPlancher.SelectedIndex == 1)
        { maxi = 1; }
        else
        {
            if (uneStructure.isPassagePieton)
            { maxi = maxi - 1; }
        }
        if (cas > maxi)
        {
            while (cas != maxi)
            {
                if (num_Console30D.Value != 0)
                {
                    cas -= 1;
                    num_Console30D.Value -= 1;
                }
                else if (num_Console50D.Value != 0)
                {
                    cas -= 1;
                    num_Console50D.Value -= 1;
                }
                else if (num_Console70D.Value != 0)
                {
                    cas -= 1;
                    num_Console70D.Value -= 1;
                }
                else if (num_Console100D.Value != 0)
                {
                    cas -= 1;
                    num_Console100D.Value -= 1;
                }
            }
            dist += 1;
        }

        if (cas == maxi)
        {
            num_Console30D.Maximum = num_Console30D.Value;
            num_Console50D.Maximum = num_Console50D.Value;
            num_Console70D.Maximum = num_Console70D.Value;
            num_Console100D.Maximum = num_Console100D.Value;
        }
        else
        {
            num_Console30D.Maximum = maxi;
            num_Console50D.Maximum = maxi;
            num_Console70D.Maximum = maxi;
            num_Console100D.Maximum = maxi;
        }
        IsAuventPossible();
        // If any of the four sides was trimmed, the saved console order flag is cleared and one
        // message from the resources is shown after all sides are done.
        if (dist != 0)
        {
            if (uneStructure.isOrdreConsole)
            {
                uneStructure.isOrdreConsole = false;
            }
            System.Windows.Forms.MessageBox.Show(this.maRM.GetString("ModifConsole"), this.maRM.GetString("ModifConsoleHeader"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
        }
        num_Console30D.ValueChanged += new EventHandler(num_ConsoleD_ValueChanged);
        num_Console50D.ValueChanged += new EventHandler(num_ConsoleD_ValueChanged);
        num_Console70D.ValueChanged += new EventHandler(num_ConsoleD_ValueChanged);
        num_Console100D.ValueChanged += new EventHandler(num_ConsoleD_ValueChanged);
    }
        #endregion

        #region Sortie SR

        /// <summary>
        /// Calcul les sorties SRs à mettre à jour pour chaque rb.
        /// </summary>
        private void Calcul_SortieSR()
        {
            // Starts from the floor height minus a fixed 0.0192. It then computes the remainder
            // for four calage labels in each of two groups: keys 0–3 from `val_DP` and keys 10–13
            // from `val_base`. Each label subtracts an extra 0, 0.018, 0.07 or 0.14.
            try
            {
                float hauteurMoins = this.hauteur - 0.0192F;

                Maj_labelsSortieSR(0, lb_DepFacAucun, hauteurMoins - val_DP);
                Maj_labelsSortieSR(1, lb_DepFacCP, hauteurMoins - val_DP - 0.018F);
                Maj_labelsSortieSR(2, lb_DepFacMadrier, hauteurMoins - val_DP - 0.07F);
                Maj_labelsSortieSR(3, lb_DepFacCamar, hauteurMoins - val_DP - 0.14F);

                Maj_labelsSortieSR(10, lb_BaseAucun, hauteurMoins - val_base);
                Maj_labelsSortieSR(11, lb_BaseCP, hauteurMoins - val_base - 0.018F);
                Maj_labelsSortieSR(12, lb_BaseMadrier, hauteurMoins - val_base - 0.07F);
                Maj_labelsSortieSR(13, lb_BaseCamar, hauteurMoins - val_base - 0.14F);


                // Runs after all eight calls because `lb_AffichSortieSR` is written by whichever
                // call matches the current selection. The exclamation appears only when that
                // summary is the exact dark red set in `Maj_labelsSortieSR` and the base index is
                // below 5.
                if (lb_AffichSortieSR.ForeColor == System.Drawing.Color.FromArgb(160,0,0) && cbb_ChoixSR.SelectedIndex < 5)
                {pb_Exclamation.Visible = true;}
                else
                {pb_Exclamation.Visible = false;}

                // Validation is blocked with zero meshes. Otherwise it follows the structure's
                // lock state.
                if (nbMailles == 0)
                { bt_Valider.Enabled = false; }
                else
                { bt_Valider.Enabled = !uneStructure.isLock; }
            }
            catch (Exception exep)
            {
                // Errors are shown and pushed through `NoemiError` and not rethrown, so labels
                // updated before the failure keep their new text.
                NoemiError error = new NoemiError(maRM.GetString("ErreurCalcul"), "\nNoemi.Ent_Automatique.Calcul_SortieSR()", exep.Message);
                error.ShowError();
                error.PushError();
            }
        }
        /// <summary>
        /// Calcul les sortie SRs à mettre à jour pour chaque rb en fonction de leur groupe respectif.
        /// </summary>
        /// <param name="unTest">Numero du rb, utile pour les calculs et la selection des choix.</param>
        /// <param name="unLabel">Label à mettre à jour.</param>
        /// <param name="uneHauteur">Valeur secondaire de depart pour les calculs.</param>
        private void Maj_labelsSortieSR(int unTest, System.Windows.Forms.Label unLabel, float uneHauteur)
        {
            try
            {
                float calcul;

                // Each base choice sets a limit in cm (`calcul`) and an offset subtracted from the
                // height. Indexes 0–4 also subtract `ht_maneton`, and indexes 5–7 and any other
                // value use a limit of 0.
                switch (cbb_ChoixSR.SelectedIndex)
                {
                    case 0: //Plateforme cadre 3x3
                        calcul = 26;
                        uneHauteur = uneHauteur - 0.056F - ht_maneton;
                        break;
                    case 1: //Plateforme cadre 2x2
                        calcul = 20;
                        uneHauteur = uneHauteur - 0.056F - ht_maneton;
                        break;
                    case 2: //Plateforme cadre 3x2
                        calcul = 34.8F;
                        uneHauteur = uneHauteur - 0.008F - ht_maneton;
                        break;
                    case 3: //Plateforme cadre 3x1
                        calcul = 31.6F;
                        uneHauteur = uneHauteur - 0.058F - ht_maneton;
                        break;
                    case 4: //Plateforme cadre 2x1
                        calcul = 10;
                        uneHauteur = uneHauteur - 0.058F - ht_maneton;
                        break;
                    case 5: //Chariot roulant
                        calcul = 0;
                        uneHauteur -= 0.015F;
                        break;
                    case 6: //Echafaudage roulant
                        calcul = 0;
                        uneHauteur -= 0.28F;
                        break;
                    case 7: //Escalier aluminium 2x1
                        calcul = 0;
                        uneHauteur -= 0.356F;
                        break;
                    default:
                        calcul = 0;
                        break;
                }

                // Rounding to five decimals happens before the modulo. The fractional part is then
                // reduced into [0, 0.5) and scaled to cm. For example, 3.83 gives 0.83, then 0.33,
                // then 33 cm. A negative height gives a negative `%` result, the loop does not
                // run, and the label shows a negative value.
                uneHauteur = (float)Math.Round((double)uneHauteur, 5);
                float DemiCoteA = uneHauteur % 1;

                while (DemiCoteA >= 0.5)
                    DemiCoteA -= 0.5F;

                DemiCoteA *= 100;

                decimal dc = decimal.Round(Convert.ToDecimal(DemiCoteA), 2);

                unLabel.Text = dc.ToString() + " cm";

                // Red marks a remainder above the base limit. For indexes 5 and above the limit is
                // 0, so any positive remainder is red.
                if (DemiCoteA > calcul)
                { unLabel.ForeColor = System.Drawing.Color.Red; }
                else
                { unLabel.ForeColor = System.Drawing.Color.FromArgb(30, 130, 30); }

                // `orientFac` plus the calage index rebuilds the key Calcul_SortieSR passed, so
                // only one of the eight calls runs the block below. For example, departure 1 and
                // calage 2 give 12, which is `lb_BaseMadrier`.
                int orientFac;

                if (cbb_ChoixDepFacade.SelectedIndex == 0)
                    { orientFac = 0; }
                else
                    { orientFac = 10; }

                if (unTest == orientFac + cbb_Calage.SelectedIndex)
                {
                    lb_AffichSortieSR.Text = unLabel.Text;

                    // The colour (160, 0, 0) must stay identical to the one Calcul_SortieSR
                    // compares against, or the exclamation icon never appears.
                    if (DemiCoteA > calcul)
                        {
                            unLabel.ForeColor = System.Drawing.Color.FromArgb(160, 0, 0);
                            lb_AffichSortieSR.ForeColor = System.Drawing.Color.FromArgb(160, 0, 0);
                        }
                    else
                        {
                            unLabel.ForeColor = System.Drawing.Color.Black;
                            lb_AffichSortieSR.ForeColor = System.Drawing.Color.Black;
                        }

                    bool simulDispo;
                    decimal hauteurTemp = Convert.ToDecimal(hauteur);

                    if (cbb_ChoixSR.SelectedIndex < 5)
                    {
                        // When the remainder is above the base's limit, the reachable range is moved up by
                        // half a step instead of down. For example, with hauteur 4.00, calcul 26
                        // and remainder 30 cm, inf is 3.96 and sup is 4.24.
                        if (DemiCoteA > calcul)
                        {
                            hauteurInf = decimal.Round(hauteurTemp + Convert.ToDecimal(calcul - DemiCoteA) / 100M, 3);
                            hauteurSup = decimal.Round(hauteurTemp - (Convert.ToDecimal(calcul / 100F)) + Convert.ToDecimal(0.5), 3);
                        }
                        else
                        {
                            // Within the limit, the lower bound drops by the remainder and the
                            // upper bound rises by the unused margin. For example, with `hauteur`
                            // 4.00, a 20 cm remainder and limit 26, `inf` is 3.80 and `sup` is
                            // 4.06.
                            hauteurInf = decimal.Round(hauteurTemp - dc / 100M, 3);
                            hauteurSup = decimal.Round(hauteurTemp + Convert.ToDecimal(calcul - DemiCoteA) / 100M, 3);
                        }
                        simulDispo = true;
                    }
                    else
                    {
                        // For indexes 5 and above, the range is one half-metre step starting at
                        // `hauteur` minus the remainder. For example, 4.00 with 15 cm gives 3.85
                        // and 4.35, and the simulator controls are disabled.
                        hauteurInf = decimal.Round(hauteurTemp - Convert.ToDecimal(DemiCoteA / 100F), 4);
                        hauteurSup = decimal.Round(hauteurTemp - dc / 100M + 0.5M, 4);
                        simulDispo = false;
                    }

                    // The values are kept to 3 or 4 decimals in `hauteurInf`/`hauteurSup` but
                    // shown with 2.
                    lb_AffichHautinfDispo.Text = hauteurInf.ToString("0.00") + " m";
                    lb_AffichHautSupDispo.Text = hauteurSup.ToString("0.00") + " m";
                    lb_SortiActSR.Enabled = simulDispo;
                    lb_AffichSortieSR.Enabled = simulDispo;
                    grpb_SimulatSR.Enabled = simulDispo;

                    // `testDepart` is the height minus the remainder, plus 0.5 for departure index
                    // 2, then reduced modulo 2 by subtracting twice the truncated half. For
                    // example, 3.83 − 0.33 = 3.50, and 3.50 − 2 × 1 = 1.50.
                    float testDepart = (float)Math.Round((double)(uneHauteur - (DemiCoteA / 100F)), 2);

                    if (cbb_ChoixDepFacade.SelectedIndex == 2)
                        { testDepart += 0.5F; }

                    testDepart -= 2F * Convert.ToSingle(decimal.Truncate(Convert.ToDecimal((testDepart / 2F))));

                    // Inside [0.26, 1.75] the band picks the exterior and interior departures: up
                    // to 0.75, up to 1.25, or above that. Outside the band, including negative
                    // values left by truncation toward zero, exterior 3 and interior 2 are used.
                    // For example, 1.50 gives exterior 0 and interior 2.
                    if (testDepart >= 0.26 && testDepart <= 1.75F)
                        {
                            if (testDepart <= 0.75F)
                                {
                                    cbb_DepartExt.SelectedIndex = 2;
                                    cbb_DepartInt.SelectedIndex = 0;
                                }
                            else if (testDepart <= 1.25F)
                                {
                                    cbb_DepartExt.SelectedIndex = 2;
                                    cbb_DepartInt.SelectedIndex = 1;
                                }
                            else
                                {
                                    cbb_DepartExt.SelectedIndex = 0;
                                    cbb_DepartInt.SelectedIndex = 2;
                                }
                        }
                    else
                        {
                            cbb_DepartExt.SelectedIndex = 3;
                            cbb_DepartInt.SelectedIndex = 2;
                        }

                    // Guard rail index 1 overrides the interior choice made above with the
                    // exterior one.
                    if (cbb_GardeCorps.SelectedIndex == 1)
                    { cbb_DepartInt.SelectedIndex = cbb_DepartExt.SelectedIndex; }
                }
            }
            catch(Exception exep)
            {
                NoemiError error = new NoemiError(maRM.GetString("ErreurCalcul"), "\nNoemi.Ent_Automatique.Maj_labelsSortieSR()", exep.Message);
                error.ShowError();
                error.PushError();
            }
        }

        private void rbtn_Axe_CheckedChanged(object sender, EventArgs e)
        { Calcul_SortieSR(); }

        /// <summary>
        /// Indexes 6 and 7 force calage 0 and amarrage 0 and lock calage, while index 5 leaves
        /// calage enabled. Changing `cbb_Calage.SelectedIndex` to a new value raises its own
        /// handler, which also recalculates before the call below.
        /// </summary>
        private void cbb_ChoixSR_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cbb_ChoixSR.SelectedIndex > 5)
            {
                cbb_Calage.SelectedIndex = 0; //Optimisé
                cbb_Calage.Enabled = false;
                cbb_AmarrageBache.SelectedIndex = 0; //Constructeur
            }
            else
            { cbb_Calage.Enabled = true; }

            Calcul_SortieSR();

            if (cbb_ChoixSR.SelectedIndex >= 5 && this.charge) //Chariot / Escalier / Roulant
            { choixHauteurRoues(); }
        }
        private void cbb_ChoixDepFacade_SelectedIndexChanged(object sender, EventArgs e)
        { Calcul_SortieSR(); }
        /// <summary>
        /// The wheel height choice for indexes 5 and above runs here whenever calage changes.
        /// </summary>
        private void cbb_Calage_SelectedIndexChanged(object sender, EventArgs e)
        {
            Calcul_SortieSR();
            if (cbb_ChoixSR.SelectedIndex >= 5)
            { choixHauteurRoues(); }
        }

        /// <summary>
        /// The clicked label's Tag must convert to a valid calage index. Selecting it with
        /// departure 0 makes the keys 0–3 group the one summarised.
        /// </summary>
        private void lb_DepFac_Click(object sender, EventArgs e)
        {
            cbb_Calage.SelectedIndex = System.Convert.ToInt32(((System.Windows.Forms.Label)sender).Tag);
            cbb_ChoixDepFacade.SelectedIndex = System.Convert.ToInt32("0");
        }
        /// <summary>
        /// Any non-zero departure selects the keys 10–13 group. An existing choice of 2 is kept,
        /// and only 0 is moved to 1.
        /// </summary>
        private void lb_Base_Click(object sender, EventArgs e)
        {
            cbb_Calage.SelectedIndex = System.Convert.ToInt32(((System.Windows.Forms.Label)sender).Tag);
            if (cbb_ChoixDepFacade.SelectedIndex == 0)
            { cbb_ChoixDepFacade.SelectedIndex = 1; }
        }
        #endregion

        #region Enregistrement

        /// <summary>
        /// Copies the form's controls and computed fields into `uneStructure`. `hauteurInf`,
        /// `hauteurSup` and `lb_AffichSortieSR` come from the last `Calcul_SortieSR` run, so that
        /// must have happened first.
        /// </summary>
        public void Enregistrement_Structure()
        {
            uneStructure.AjoutMoiseSol = cb_AjMoiseSol.Checked;
            uneStructure.fmEtendu = this.fmEtendu;
            uneStructure.isAuvent = cb_Auvent.Checked;
            uneStructure.idEpingleAuvent = cbb_EpingleAuvent.SelectedIndex;
            uneStructure.idToleAuvent = cbb_ToleAuvent.SelectedIndex;
            uneStructure.PassagePieton = cb_PassagePieton.Checked;
            uneStructure.Moise1sur2 = cbb_MoiseB.SelectedIndex;
            uneStructure.Diag1sur2 = cbb_DiagoP.SelectedIndex;
            uneStructure.orientationPP = cbb_OrientationPP.SelectedIndex;
            uneStructure.Consoles = cb_Consoles.Checked;
            uneStructure.indexDiago = cbb_Diagonales.SelectedIndex;
            uneStructure.idFinitionExt = cbb_FinitionExt.SelectedIndex;
            uneStructure.idFinitionInt = cbb_FinitionInt.SelectedIndex;

            uneStructure.idOrientationGC = cbb_GardeCorps.SelectedIndex;
            uneStructure.GCMontage = cbb_TypeGC.SelectedIndex == 0;//0 = Garde corps
            uneStructure.isGC1m50 = cb_GC150.Checked;
            uneStructure.idGoupilles = cbb_Goupilles.SelectedIndex;

            uneStructure.HauteurPlancher = hauteur;
            // Covering protection index 0, 1 or 2 adds the height parsed from the matching string.
            // Any other index, including −1 when nothing is selected, makes GetValue throw.
            uneStructure.HauteurCouvreur = uneStructure.HauteurPlancher + float.Parse(new String[] { "0,0", "0,5", "1,0" }.GetValue(cbb_ProtecCouvreur.SelectedIndex).ToString());
            uneStructure.hautInfDispo = Convert.ToSingle(this.hauteurInf);
            uneStructure.HauteurSupDispo = Convert.ToSingle(this.hauteurSup);

            uneStructure.idLargeurMaille = cbb_LargeurMaille.SelectedIndex;
            // The width index maps to metres in the order 0.7, 1.0, 1.5, 2.0, 2.5, 3.0. For
            // example, index 2 gives 1.5, and an index outside 0–5 throws.
            uneStructure.Largeur = (float)new float[] { 0.7F, 1.0F, 1.5F, 2.0F, 2.5F, 3.0F }.GetValue(cbb_LargeurMaille.SelectedIndex);

            uneStructure.isMoise1m = cb_Moise1m.Checked;
            // `GCMontage` and `MontageEPI` both come from `cbb_TypeGC`. Index 0 sets the first and
            // index 1 the second, and any other index leaves both false.
            uneStructure.MontageEPI = cbb_TypeGC.SelectedIndex == 1;//1 = Podium d'avancement

            uneStructure.idMontDepExt = cbb_DepartExt.SelectedIndex;
            uneStructure.idMontDepInt = cbb_DepartInt.SelectedIndex;

            // `NbAcces`, `NbDiago` and `NbMailles` use slots 0–8 in the same size order as the
            // `longueur` formula. `Convert.ToInt16` throws `OverflowException` for values outside
            // the short range.
            uneStructure.NbAcces[0] = Convert.ToInt16(num_Ac035.Value);
            uneStructure.NbAcces[1] = Convert.ToInt16(num_Ac050.Value);
            uneStructure.NbAcces[2] = Convert.ToInt16(num_Ac070.Value);
            uneStructure.NbAcces[3] = Convert.ToInt16(num_Ac100.Value);
            uneStructure.NbAcces[4] = Convert.ToInt16(num_Ac150.Value);
            uneStructure.NbAcces[5] = Convert.ToInt16(num_Ac180.Value);
            uneStructure.NbAcces[6] = Convert.ToInt16(num_Ac200.Value);
            uneStructure.NbAcces[7] = Convert.ToInt16(num_Ac250.Value);
            uneStructure.NbAcces[8] = Convert.ToInt16(num_Ac300.Value);
            uneStructure.nbAmarrage = Convert.ToInt16(num_amarrage.Value);
            // The release count is parsed from the label text, so it must hold an integer.
            uneStructure.NbDegagements = Convert.ToInt16(lb_NbDegagement.Text);
            uneStructure.NbDiago[0] = Convert.ToInt16(num_Dia035.Value);
            uneStructure.NbDiago[1] = Convert.ToInt16(num_Dia050.Value);
            uneStructure.NbDiago[2] = Convert.ToInt16(num_Dia070.Value);
            uneStructure.NbDiago[3] = Convert.ToInt16(num_Dia100.Value);
            uneStructure.NbDiago[4] = Convert.ToInt16(num_Dia150.Value);
            uneStructure.NbDiago[5] = Convert.ToInt16(num_Dia180.Value);
            uneStructure.NbDiago[6] = Convert.ToInt16(num_Dia200.Value);
            uneStructure.NbDiago[7] = Convert.ToInt16(num_Dia250.Value);
            uneStructure.NbDiago[8] = Convert.ToInt16(num_Dia300.Value);

            uneStructure.NbMailles[0] = Convert.ToInt16(num_M035.Value);
            uneStructure.NbMailles[1] = Convert.ToInt16(num_M050.Value);
            uneStructure.NbMailles[2] = Convert.ToInt16(num_M070.Value);
            uneStructure.NbMailles[3] = Convert.ToInt16(num_M100.Value);
            uneStructure.NbMailles[4] = Convert.ToInt16(num_M150.Value);
            uneStructure.NbMailles[5] = Convert.ToInt16(num_M180.Value);
            uneStructure.NbMailles[6] = Convert.ToInt16(num_M200.Value);
            uneStructure.NbMailles[7] = Convert.ToInt16(num_M250.Value);
            uneStructure.NbMailles[8] = Convert.ToInt16(num_M300.Value);

            // `tempConsole` stores sides in the order G, I, E, D, unlike the G, E, I, D order in
            // `MaJCbbConsole`. Four sizes per side give slot = side × 4 + size, for example 70E is
            // slot 10.
            uneStructure.tempConsole[0] = Convert.ToInt16(num_Console30G.Value);
            uneStructure.tempConsole[1] = Convert.ToInt16(num_Console50G.Value);
            uneStructure.tempConsole[2] = Convert.ToInt16(num_Console70G.Value);
            uneStructure.tempConsole[3] = Convert.ToInt16(num_Console100G.Value);
            uneStructure.tempConsole[4] = Convert.ToInt16(num_Console30I.Value);
            uneStructure.tempConsole[5] = Convert.ToInt16(num_Console50I.Value);
            uneStructure.tempConsole[6] = Convert.ToInt16(num_Console70I.Value);
            uneStructure.tempConsole[7] = Convert.ToInt16(num_Console100I.Value);
            uneStructure.tempConsole[8] = Convert.ToInt16(num_Console30E.Value);
            uneStructure.tempConsole[9] = Convert.ToInt16(num_Console50E.Value);
            uneStructure.tempConsole[10] = Convert.ToInt16(num_Console70E.Value);
            uneStructure.tempConsole[11] = Convert.ToInt16(num_Console100E.Value);
            uneStructure.tempConsole[12] = Convert.ToInt16(num_Console30D.Value);
            uneStructure.tempConsole[13] = Convert.ToInt16(num_Console50D.Value);
            uneStructure.tempConsole[14] = Convert.ToInt16(num_Console70D.Value);
            uneStructure.tempConsole[15] = Convert.ToInt16(num_Console100D.Value);
            uneStructure.idTypeConsoleCbb = cbb_TypeCsl.SelectedIndex;

            EnregistrementStabilisateur();
            
            uneStructure.NbStructures = num_NbEchaf.Value;
            uneStructure.Panatrap = cbb_TrappeAcces.SelectedIndex;
            uneStructure.idPlancherTousNiv = cbb_NiveauPlancher.SelectedIndex;
            uneStructure.idProtecCouvreur = cbb_ProtecCouvreur.SelectedIndex;
            uneStructure.idTypeRaccordAmarrage = cbb_AmarrageRaccord.SelectedIndex;

            // Removes the trailing " cm" that `Maj_labelsSortieSR` appends. The number was written
            // by `decimal.ToString` and is read back with `float.Parse` under the same current
            // culture.
            uneStructure.SortieSR = float.Parse(lb_AffichSortieSR.Text.Substring(0,lb_AffichSortieSR.Text.Length-3));
            uneStructure.idTypeAmarrage = cbb_AmarrageBache.SelectedIndex;
            uneStructure.typeCalage = cbb_Calage.SelectedIndex;
            uneStructure.idTypeDepart = cbb_ChoixDepFacade.SelectedIndex;
            uneStructure.idTypeBase = cbb_ChoixSR.SelectedIndex;
            uneStructure.idTypeGC = cbb_TypeGC.SelectedIndex;
            // `longueur` is the value from the last `Maj_L_H_S` run, not recomputed here.
            uneStructure.LongueurStructure = longueur;
        }

        #endregion

    }
}
