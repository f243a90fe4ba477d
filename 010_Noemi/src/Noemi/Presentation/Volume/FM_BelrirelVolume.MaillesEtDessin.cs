/*
 * Turns the form's grid of rows, columns and cells into volume cell objects, computes and shows
 * the jack extension for a set of offset combinations, and lays out and edits the grid drawn on
 * panelStruct. All methods share the same state: heightRangeeList for rows, widthRangeeList for
 * columns, listInfoMaille[i][j] for the cell at row i and column j, and heightPbMore/widthPbMore
 * for the "+" boxes, which hold one more entry than their row or column list. Structural edits add
 * a row or column label, its "+" box and its cells; updatePanel then rescales every control,
 * rebuilds the diagonal strips and refreshes the rulers. calcul_SortieSR fills eight labels
 * through Maj_labelsSortieSR, and only the combination chosen in the combos also updates the
 * summary, the height range and the start combos.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Linq;
using System.Resources;
using Noemi.Metier.Volume;
using Noemi.Utilitaires;

namespace Noemi.Presentation.Volume
{
    public partial class FM_BelrirelVolume : Form
    {
        /// <summary>
        /// Builds the volume cell for a stair cell. Length comes from the column width in
        /// centimetres converted to metres, so 250 cm gives 2.5. Besides filling the returned
        /// object, it records bracing lines in uneStructure as a side effect. The row height and i
        /// are not read.
        /// </summary>
        private MailleVolume createMailleEscalier(float x, int r, int j, int i, InfoRangee iRangeeHeight, InfoRangee iRangeeWidth, InfoMaille iMaille)
        {
            MailleVolume mailleVolume = new MailleVolume();
            mailleVolume.longueur = (float)iRangeeWidth.cmDimension / 100f;
            mailleVolume.X1 = x;
            mailleVolume.idLongeurMaille = iRangeeWidth.idDimension;
            mailleVolume.isPlancher = iMaille.isPlancher;
            mailleVolume.isAcces = iMaille.isAcces;
            mailleVolume.isPorteeX = iMaille.isRotationPlancher;
            mailleVolume.isMur = iMaille.isMur;
            mailleVolume.isVide = iMaille.isVide;
            mailleVolume.isEscalier = iMaille.isEscalier;
            mailleVolume.typEscalier = iMaille.typeEscalier;
            mailleVolume.isStructureVide = iMaille.isStructureVide;
            // Each side keeps its own diagonal offset whether or not a diagonal is set there.
            mailleVolume.faceTop.decalageDiag = iMaille.diagTop.decalageDiag;
            mailleVolume.faceBottom.decalageDiag = iMaille.diagBottom.decalageDiag;
            mailleVolume.faceRight.decalageDiag = iMaille.diagRight.decalageDiag;
            mailleVolume.faceLeft.decalageDiag = iMaille.diagLeft.decalageDiag;
            // A diagonal marked isPalee becomes a flag on the cell itself. Any other diagonal
            // becomes a line index in the shared bracing lists. Top maps to r + 1 and bottom to r
            // in the longitudinal list; left maps to j and right to j + 1 in the transverse list.
            // The Contains checks let repeated calls for neighbouring cells that share an edge add
            // each index only once.
            if (iMaille.diagTop.isDiag)
            {
                if (iMaille.diagTop.isPalee)
                {
                    mailleVolume.isDiagoInt = true;
                }
                else if (!uneStructure.contreventementLong.indexContrevDEnsemble.Contains(r + 1))
                {
                    uneStructure.contreventementLong.indexContrevDEnsemble.Add(r + 1);
                }
            }
            if (iMaille.diagBottom.isDiag)
            {
                if (iMaille.diagBottom.isPalee)
                {
                    mailleVolume.isDiagoExt = true;
                }
                else if (!uneStructure.contreventementLong.indexContrevDEnsemble.Contains(r))
                {
                    uneStructure.contreventementLong.indexContrevDEnsemble.Add(r);
                }
            }
            if (iMaille.diagLeft.isDiag)
            {
                if (iMaille.diagLeft.isPalee)
                {
                    mailleVolume.isDiagoG = true;
                }
                else if (!uneStructure.contreventementLarg.indexContrevDEnsemble.Contains(j))
                {
                    uneStructure.contreventementLarg.indexContrevDEnsemble.Add(j);
                }
            }
            if (iMaille.diagRight.isDiag)
            {
                if (iMaille.diagRight.isPalee)
                {
                    mailleVolume.isDiagoD = true;
                }
                else if (!uneStructure.contreventementLarg.indexContrevDEnsemble.Contains(j + 1))
                {
                    uneStructure.contreventementLarg.indexContrevDEnsemble.Add(j + 1);
                }
            }
            return mailleVolume;
        }

        /// <summary>
        /// Does the same cell and bracing work as createMailleEscalier, without the stair type, and
        /// also builds the clearance objects for the column (X) and the row (Y) when those are
        /// flagged.
        /// </summary>
        private MailleVolume createMailleStructure(float x, int r, int j, int i, InfoRangee iRangeeHeight, InfoRangee iRangeeWidth, InfoMaille iMaille)
        {
            MailleVolume mailleVolume = new MailleVolume();
            mailleVolume.longueur = (float)iRangeeWidth.cmDimension / 100f;
            mailleVolume.X1 = x;
            mailleVolume.idLongeurMaille = iRangeeWidth.idDimension;
            mailleVolume.isPlancher = iMaille.isPlancher;
            mailleVolume.isAcces = iMaille.isAcces;
            mailleVolume.isPorteeX = iMaille.isRotationPlancher;
            mailleVolume.isMur = iMaille.isMur;
            mailleVolume.isVide = iMaille.isVide;
            mailleVolume.isStructureVide = iMaille.isStructureVide;
            mailleVolume.isEscalier = iMaille.isEscalier;
            mailleVolume.faceTop.decalageDiag = iMaille.diagTop.decalageDiag;
            mailleVolume.faceBottom.decalageDiag = iMaille.diagBottom.decalageDiag;
            mailleVolume.faceRight.decalageDiag = iMaille.diagRight.decalageDiag;
            mailleVolume.faceLeft.decalageDiag = iMaille.diagLeft.decalageDiag;
            if (iMaille.diagTop.isDiag)
            {
                if (iMaille.diagTop.isPalee)
                {
                    mailleVolume.isDiagoInt = true;
                }
                else if (!uneStructure.contreventementLong.indexContrevDEnsemble.Contains(r + 1))
                {
                    uneStructure.contreventementLong.indexContrevDEnsemble.Add(r + 1);
                }
            }
            if (iMaille.diagBottom.isDiag)
            {
                if (iMaille.diagBottom.isPalee)
                {
                    mailleVolume.isDiagoExt = true;
                }
                else if (!uneStructure.contreventementLong.indexContrevDEnsemble.Contains(r))
                {
                    uneStructure.contreventementLong.indexContrevDEnsemble.Add(r);
                }
            }
            if (iMaille.diagLeft.isDiag)
            {
                if (iMaille.diagLeft.isPalee)
                {
                    mailleVolume.isDiagoG = true;
                }
                else if (!uneStructure.contreventementLarg.indexContrevDEnsemble.Contains(j))
                {
                    uneStructure.contreventementLarg.indexContrevDEnsemble.Add(j);
                }
            }
            if (iMaille.diagRight.isDiag)
            {
                if (iMaille.diagRight.isPalee)
                {
                    mailleVolume.isDiagoD = true;
                }
                else if (!uneStructure.contreventementLarg.indexContrevDEnsemble.Contains(j + 1))
                {
                    uneStructure.contreventementLarg.indexContrevDEnsemble.Add(j + 1);
                }
            }
            // degagementX is built only when the column carries a clearance. Its height and type
            // are copied from that column.
            if (iMaille.width.isDegagement)
            {
                mailleVolume.degagementX = new Degagement();
                mailleVolume.degagementX.hauteurDegagement = (float)iMaille.width.hauteurDegagement;
                mailleVolume.degagementX.idTypeDegagement = iMaille.width.idTypeDegagement;
                // The column's partner column decides the direction. If the partner's index in
                // widthRangeeList is before j, precedent is set; if it is j or later, suivant is
                // set. For example, with j = 3 and the partner at index 2, precedent is true. A
                // partner not found in the list (IndexOf gives -1) sets both flags false.
                if (iMaille.width.rangee2Degagement != null)
                {
                    int indexAutre = widthRangeeList.IndexOf(iMaille.width.rangee2Degagement);
                    if (indexAutre < 0)
                    {
                        mailleVolume.degagementX.precedent = false;
                        mailleVolume.degagementX.suivant = false;
                    }
                    else
                    {
                        if (indexAutre < j)
                        {
                            mailleVolume.degagementX.precedent = true;
                        }
                        else
                        {
                            mailleVolume.degagementX.suivant = true;
                        }
                    }
                    // initPoteaut is called only when a partner column exists, and it gets the
                    // structure's floor height, protection and finish ids.
                    mailleVolume.degagementX.initPoteaut(uneStructure.HauteurPlancher, uneStructure.idProtecCouvreur, uneStructure.idFinitionExt, uneStructure.idFinitionInt);
                }
                else
                {
                    mailleVolume.degagementX.precedent = false;
                    mailleVolume.degagementX.suivant = false;
                }
            }
            // Mirrors the X case for the row, comparing the partner's index in heightRangeeList
            // with i. This branch has no else, so when there is no partner, precedent and suivant
            // keep the values new Degagement() gives them and initPoteaut is not called.
            if (iMaille.height.isDegagement)
            {
                mailleVolume.degagementY = new Degagement();
                mailleVolume.degagementY.hauteurDegagement = (float)iMaille.height.hauteurDegagement;
                mailleVolume.degagementY.idTypeDegagement = iMaille.height.idTypeDegagement;
                if (iMaille.height.rangee2Degagement != null)
                {
                    int indexAutre = heightRangeeList.IndexOf(iMaille.height.rangee2Degagement);
                    if (indexAutre < 0)
                    {
                        mailleVolume.degagementY.precedent = false;
                        mailleVolume.degagementY.suivant = false;
                    }
                    else
                    {
                        if (indexAutre < i)
                        {
                            mailleVolume.degagementY.precedent = true;
                        }
                        else
                        {
                            mailleVolume.degagementY.suivant = true;
                        }
                    }
                    mailleVolume.degagementY.initPoteaut(uneStructure.HauteurPlancher, uneStructure.idProtecCouvreur, uneStructure.idFinitionExt, uneStructure.idFinitionInt);
                }
            }
            return mailleVolume;
        }

        /// <summary>
        /// Computes the extension for eight cases: two bases (val_DP and val_base) times four extra
        /// deductions (0, 0.018, 0.07 and 0.14 m), all taken from hauteur minus 0.0192 m. The codes
        /// 0–3 and 10–13 match orientFac + cbb_Calage.SelectedIndex inside Maj_labelsSortieSR. That
        /// is how exactly one of the calls also drives the summary controls.
        /// </summary>
        private void calcul_SortieSR()
        {
            try
            {
                float hauteurMoins = (float)hauteur - 0.0192f;
                Maj_labelsSortieSR(0, lb_DepFacAucun, hauteurMoins - (float)val_DP);
                Maj_labelsSortieSR(1, lb_DepFacCP, hauteurMoins - (float)val_DP - 0.018f);
                Maj_labelsSortieSR(2, lb_DepFacMadrier, hauteurMoins - (float)val_DP - 0.07f);
                Maj_labelsSortieSR(3, lb_DepFacCamar, hauteurMoins - (float)val_DP - 0.14f);
                Maj_labelsSortieSR(10, lb_BaseAucun, hauteurMoins - (float)val_base);
                Maj_labelsSortieSR(11, lb_BaseCP, hauteurMoins - (float)val_base - 0.018f);
                Maj_labelsSortieSR(12, lb_BaseMadrier, hauteurMoins - (float)val_base - 0.07f);
                Maj_labelsSortieSR(13, lb_BaseCamar, hauteurMoins - (float)val_base - 0.14f);
                // The selected case has already set lb_AffichSortieSR to dark red (160, 0, 0) when
                // it exceeds its maximum. The warning icon appears only then, and only while
                // cbb_ChoixSR is at index 0 or has no selection. The facade group's text colour is
                // reset only in the else branch.
                if (lb_AffichSortieSR.ForeColor == Color.FromArgb(160, 0, 0) && cbb_ChoixSR.SelectedIndex < 1)
                {
                    pb_Exclamation.Visible = true;
                }
                else
                {
                    pb_Exclamation.Visible = false;
                    grpb_DepFacade.ForeColor = SystemColors.ControlText;
                }
            }
            catch (Exception ex)
            {
                // A failure is reported with the localised message, shown and pushed, then
                // swallowed, so the labels may be left partly updated.
                NoemiError noemiError = new NoemiError(maRM.GetString("ErreurCalcul"), "\nNoemi_Teltarix.Ent_Automatique.Calcul_SortieSR()", ex.Message);
                noemiError.ShowError();
                noemiError.PushError();
            }
        }

        /// <summary>
        /// Converts one candidate height into the extension shown on unLabel. For the combination
        /// currently selected, it also sets the summary label, the min/max height labels, the
        /// enabled state of the simulation group, the pole configuration and the default start
        /// indexes.
        /// </summary>
        private void Maj_labelsSortieSR(int unTest, Label unLabel, float myHauteur)
        {
            float val_Sortie_Max = 0f;
            float hauteurNette = myHauteur;
            try
            {
                // Subtracts the deduction for the mode in cbb_ChoixSR and gets that mode's maximum
                // in centimetres.
                hauteurNette = hauteurApresVerin(hauteurNette, out val_Sortie_Max);
                // Rounding to 5 decimals before taking the fraction keeps float noise from pushing
                // a value like 3.5 just below a 0.5 boundary.
                hauteurNette = (float)Math.Round(hauteurNette, 5);
                // The extension is the height modulo 0.5 m, in centimetres. For example, 3.73 m
                // gives 0.73, then 0.23, then 23 cm. A negative height keeps a negative fraction,
                // because the loop only reduces values of 0.5 or more.
                float DemiCoteA = hauteurNette % 1f;
                while (DemiCoteA >= 0.5f)
                {
                    DemiCoteA -= 0.5f;
                }
                DemiCoteA *= 100f;
                decimal dc = decimal.Round(Convert.ToDecimal(DemiCoteA), 2);
                unLabel.Text = dc.ToString() + " cm";
                // Only mode 0 has a non-zero maximum (35.6 cm), so in every other mode any
                // positive extension is shown in red.
                if (DemiCoteA > val_Sortie_Max)
                {
                    unLabel.ForeColor = Color.Red;
                }
                else
                {
                    unLabel.ForeColor = Color.FromArgb(30, 130, 30);
                }
                int orientFac;
                if (cbb_ChoixDepFacade.SelectedIndex == 0)
                {
                    orientFac = 0;
                }
                else
                {
                    orientFac = 10;
                }
                // Only the label whose code equals the current facade choice (0 or 10) plus the
                // cbb_Calage index goes past this point. That one label switches from red/green to
                // dark red/black.
                if (unTest == orientFac + cbb_Calage.SelectedIndex)
                {
                    lb_AffichSortieSR.Text = unLabel.Text;
                    if (DemiCoteA > val_Sortie_Max)
                    {
                        unLabel.ForeColor = Color.FromArgb(160, 0, 0);
                        lb_AffichSortieSR.ForeColor = Color.FromArgb(160, 0, 0);
                    }
                    else
                    {
                        unLabel.ForeColor = Color.Black;
                        lb_AffichSortieSR.ForeColor = Color.Black;
                    }
                    bool enabled;
                    decimal hauteurTemp = hauteur;
                    if (cbb_ChoixSR.SelectedIndex < 1)
                    {
                        // In the first cbb_ChoixSR mode the suggested range depends on the rounded
                        // extension dc. Above 25 cm the range runs from the height plus the
                        // remaining margin up to the height minus the maximum plus 0.5 m.
                        // Otherwise it runs from the height minus dc up to the height plus the
                        // remaining margin. All values are in metres, so centimetres are divided
                        // by 100.
                        if (dc > 25m)
                        {
                            hauteurInf = decimal.Round(hauteurTemp + Convert.ToDecimal(val_Sortie_Max - DemiCoteA) / 100m, 3);
                            hauteurSup = decimal.Round(hauteurTemp - Convert.ToDecimal(val_Sortie_Max / 100f) + Convert.ToDecimal(0.5), 3);
                        }
                        else
                        {
                            hauteurInf = decimal.Round(hauteurTemp - dc / 100m, 3);
                            hauteurSup = decimal.Round(hauteurTemp + Convert.ToDecimal(val_Sortie_Max - DemiCoteA) / 100m, 3);
                        }
                        enabled = true;
                    }
                    else
                    {
                        // In the other modes, the range runs from the height minus the extension
                        // up to that value plus 0.5 m, rounded to 4 places. The simulation
                        // controls are disabled.
                        hauteurInf = decimal.Round(hauteurTemp - Convert.ToDecimal(DemiCoteA / 100f), 4);
                        hauteurSup = decimal.Round(hauteurTemp - dc / 100m + 0.5m, 4);
                        enabled = false;
                    }
                    lb_AffichHauteurMin.Text = hauteurInf.ToString("0.00") + " m";
                    lb_AffichHauteurMax.Text = hauteurSup.ToString("0.00") + " m";
                    lb_SortiActSR.Enabled = enabled;
                    lb_AffichSortieSR.Enabled = enabled;
                    grpb_SimulatSR.Enabled = enabled;
                    float myHauteur2 = (float)Math.Round(hauteurNette - DemiCoteA / 100f, 2);
                    if (cbb_ChoixDepFacade.SelectedIndex == 2)
                    {
                        myHauteur2 += 0.5f;
                    }
                    // The current combo selections are pushed into configurationPoteau before
                    // calculSR_Apres_select, which needs them to compute typeDepart, Verin and
                    // hauteurPlancherBas for the lines that follow.
                    uneStructure.configurationPoteau.initConfig(cbb_Calage.SelectedIndex, cbb_ChoixSR.SelectedIndex, cbb_ChoixDepFacade.SelectedIndex, cbb_DepartExt.SelectedIndex, cbb_DepartInt.SelectedIndex, 0, 0);
                    uneStructure.configurationPoteau.calculSR_Apres_select((float)hauteurText);
                    // An extra 0.5 m is added only for the "Montant classique" start type, and
                    // only when the jack id is neither "galemb" nor "embgal".
                    float ajoutDepart = 0f;
                    if (uneStructure.configurationPoteau.typeDepart == "Montant classique" && uneStructure.configurationPoteau.Verin.idp != "galemb" && uneStructure.configurationPoteau.Verin.idp != "embgal")
                    {
                        ajoutDepart = 0.5f;
                    }
                    // Rounds the height above the lower floor to 0.1 m, then reduces it by 2 m
                    // steps into the range up to 2. For example, 5.3 gives 3.3, then 1.3;
                    // departInt is then 1.3 and departExt is 2.3. A cycle of exactly 1.5 makes
                    // departExt 0.5 instead of 2.5.
                    float hauteurCycle = (float)hauteurText - uneStructure.configurationPoteau.hauteurPlancherBas - 0.0192f + ajoutDepart;
                    hauteurCycle = (float)Math.Round(hauteurCycle, 1);
                    while (hauteurCycle > 2f)
                    {
                        hauteurCycle -= 2f;
                    }
                    float departExt = hauteurCycle + 1f;
                    if (hauteurCycle == 1.5)
                    {
                        departExt = 0.5f;
                    }
                    float departInt = (float)Math.Round(hauteurCycle, 1);
                    // The handlers are detached so that setting SelectedIndex here does not run
                    // the user-change logic, and they are reattached right after.
                    cbb_DepartExt.SelectedIndexChanged -= cbb_DepartExt_SelectedIndexChanged;
                    cbb_DepartInt.SelectedIndexChanged -= cbb_DepartInt_SelectedIndexChanged;
                    // Index mapping for both combos: 0.5 → 0, 1 → 1, 1.5 → 2, 3 → 4. Any other
                    // value, such as 2.3, falls to index 3.
                    if (departExt == 0.5)
                    {
                        cbb_DepartExt.SelectedIndex = 0;
                    }
                    else if (departExt == 1f)
                    {
                        cbb_DepartExt.SelectedIndex = 1;
                    }
                    else if (departExt == 1.5f)
                    {
                        cbb_DepartExt.SelectedIndex = 2;
                    }
                    else if (departExt == 3f)
                    {
                        cbb_DepartExt.SelectedIndex = 4;
                    }
                    else
                    {
                        cbb_DepartExt.SelectedIndex = 3;
                    }
                    if (departInt == 0.5)
                    {
                        cbb_DepartInt.SelectedIndex = 0;
                    }
                    else if (departInt == 1f)
                    {
                        cbb_DepartInt.SelectedIndex = 1;
                    }
                    else if (departInt == 1.5f)
                    {
                        cbb_DepartInt.SelectedIndex = 2;
                    }
                    else if (departInt == 3f)
                    {
                        cbb_DepartInt.SelectedIndex = 4;
                    }
                    else
                    {
                        cbb_DepartInt.SelectedIndex = 3;
                    }
                    // defaultIndexExt keeps the computed exterior default for later comparison
                    // elsewhere in the form.
                    defaultIndexExt = cbb_DepartExt.SelectedIndex;
                    cbb_DepartExt.SelectedIndexChanged += cbb_DepartExt_SelectedIndexChanged;
                    cbb_DepartInt.SelectedIndexChanged += cbb_DepartInt_SelectedIndexChanged;
                    // This copy happens after reattaching, so the interior combo's handler runs if
                    // the index actually changes.
                    if (cbb_GardeCorps.SelectedIndex == 1)
                    {
                        cbb_DepartInt.SelectedIndex = cbb_DepartExt.SelectedIndex;
                    }
                }
            }
            catch (Exception ex)
            {
                NoemiError noemiError = new NoemiError(maRM.GetString("ErreurCalcul"), "\nNoemi.Ent_Automatique.Maj_labelsSortieSR()", ex.Message);
                noemiError.ShowError();
                noemiError.PushError();
            }
        }

        /// <summary>
        /// Returns the height minus the deduction for the cbb_ChoixSR mode and gives that mode's
        /// maximum extension in centimetres. Mode 0 deducts the ht_maneton field and allows 35.6.
        /// Modes 1–4 deduct fixed amounts in metres and allow 0. Any other index, including -1 when
        /// nothing is selected, deducts nothing.
        /// </summary>
        private float hauteurApresVerin(float myHauteur, out float val_Sortie_Max)
        {
            float hauteurNette = myHauteur;
            switch (cbb_ChoixSR.SelectedIndex)
            {
                case 0:
                    val_Sortie_Max = 35.6f;
                    hauteurNette -= ht_maneton;
                    break;
                case 1:
                    val_Sortie_Max = 0f;
                    hauteurNette -= 0.008f;
                    break;
                case 2:
                    val_Sortie_Max = 0f;
                    hauteurNette -= 0.178f;
                    break;
                case 3:
                    val_Sortie_Max = 0f;
                    hauteurNette -= 0.42f;
                    break;
                case 4:
                    val_Sortie_Max = 0f;
                    hauteurNette -= 0.366f;
                    break;
                default:
                    val_Sortie_Max = 0f;
                    break;
            }
            return hauteurNette;
        }

        private PictureBox createPictureBoxMore()
        {
            return createPictureBox(imgPlus, maRM.GetString("InfoInsertMaille"));
        }

        /// <summary>
        /// Centres the "−" box vertically inside the row label and links both ways: the rangee
        /// keeps pbLess, and the box's Tag holds the rangee, so the click handler can find which
        /// row or column to remove.
        /// </summary>
        private PictureBox createPictureBoxLess(InfoRangee iRangee)
        {
            PictureBox pictureBox = createPictureBox(imgMoins, maRM.GetString("InfoSupprMaille"));
            pictureBox.Location = new Point(0, iRangee.labelRangee.Height / 2 - pictureBox.Height / 2);
            iRangee.pbLess = pictureBox;
            pictureBox.Tag = iRangee;
            return pictureBox;
        }

        /// <summary>
        /// Every button is a 14×14 stretched image with a hand cursor. A new ToolTip instance is
        /// created for each box.
        /// </summary>
        private PictureBox createPictureBox(Image image, string toolTip)
        {
            PictureBox pictureBox = new PictureBox();
            pictureBox.Size = new Size(14, 14);
            pictureBox.BackColor = Color.Transparent;
            pictureBox.Image = image;
            pictureBox.SizeMode = PictureBoxSizeMode.StretchImage;
            pictureBox.Cursor = Cursors.Hand;
            new ToolTip().SetToolTip(pictureBox, toolTip);
            return pictureBox;
        }

        /// <summary>
        /// Recomputes the whole drawing from the row and column lists. It must be called after any
        /// structural change, because positions, neighbours and diagonals are all derived here.
        /// </summary>
        private void updatePanel()
        {
            // With no rows or no columns, validation is disabled and no layout is done.
            if (heightRangeeList.Count == 0 || widthRangeeList.Count == 0)
            {
                bt_Valider.Enabled = false;
                return;
            }
            bt_Valider.Enabled = !uneStructure.isLock;
            panelStruct.SuspendLayout();
            decimal largTotal = widthRangeeList.Sum((InfoRangee iRangee) => iRangee.cmDimension);
            decimal hautTotal = heightRangeeList.Sum((InfoRangee iRangee) => iRangee.cmDimension);
            // NumericUpDown.Value throws when the total in metres falls outside the control's
            // Minimum/Maximum range.
            numericWidth.Value = largTotal / 100m;
            numericHeight.Value = hautTotal / 100m;
            // Margins in pixels. minLeft is used as the vertical offset (y) and top as the
            // horizontal offset (x); both are 55, so the swap has no visible effect.
            int minLeft = 55;
            int top = 55;
            int margeDroite = 15;
            int margeBas = 15;
            int widthDispo = panelStruct.Width - minLeft - margeDroite;
            int heightDispo = panelStruct.Height - top - margeBas;
            decimal echelle;
            int y;
            int x;
            // Pick the scale from whichever axis is tighter, so the whole grid fits and is centred
            // on the other axis. echelle is centimetres per pixel. For example, a drawing area of
            // 400x200 px for a 1000x1000 cm structure gives 400/1000 > 200/1000, so echelle =
            // 5 cm/px and the 200 px wide grid is shifted right by 100 px.
            if ((decimal)widthDispo / largTotal > (decimal)heightDispo / hautTotal)
            {
                echelle = hautTotal / (decimal)heightDispo;
                y = minLeft;
                x = (int)((decimal)widthDispo / 2m - largTotal / (echelle * 2m)) + top;
            }
            else
            {
                echelle = largTotal / (decimal)widthDispo;
                y = (int)((decimal)heightDispo / 2m - hautTotal / (echelle * 2m)) + minLeft;
                x = top;
            }
            // Each wall control is a 20 px band set 5 px outside the grid and 5 px longer than the
            // grid at each end. A null wall is simply not placed.
            if (controlMurTop != null)
            {
                controlMurTop.Top = y - 25;
                controlMurTop.Left = x - 5;
                controlMurTop.Width = (int)(largTotal / echelle) + 10;
                controlMurTop.Height = 20;
            }
            if (controlMurBottom != null)
            {
                controlMurBottom.Top = y + (int)(hautTotal / echelle) + 5;
                controlMurBottom.Left = x - 5;
                controlMurBottom.Width = (int)(largTotal / echelle) + 10;
                controlMurBottom.Height = 20;
            }
            if (controlMurLeft != null)
            {
                controlMurLeft.Top = y - 5;
                controlMurLeft.Left = x - 25;
                controlMurLeft.Width = 20;
                controlMurLeft.Height = (int)(hautTotal / echelle) + 10;
            }
            if (controlMurRight != null)
            {
                controlMurRight.Top = y - 5;
                controlMurRight.Left = x + (int)(largTotal / echelle) + 5;
                controlMurRight.Width = 20;
                controlMurRight.Height = (int)(hautTotal / echelle) + 10;
            }
            // Cells are placed left to right with running pixel offsets. Width and height are
            // truncated to int, so a row can be a few pixels shorter than the total divided by
            // echelle. The row offset moves down only after the last column, using that cell's
            // height.
            int yCourant = y;
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                int xCourant = x;
                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    InfoMaille infoMaille = listInfoMaille[i][j];
                    Control controlMaille = infoMaille.controlMaille;
                    // Neighbours are refreshed on every layout, because inserts and removals shift
                    // indexes.
                    infoMaille.tMaille = getMailleVoisine(i, j);
                    int cmHauteur = infoMaille.height.cmDimension;
                    int cmLargeur = infoMaille.width.cmDimension;
                    controlMaille.Left = xCourant;
                    controlMaille.Top = yCourant;
                    controlMaille.Width = (int)((decimal)cmLargeur / echelle);
                    controlMaille.Height = (int)((decimal)cmHauteur / echelle);
                    if (uneStructure.isPlancherAuto)
                    {
                        majPl(infoMaille, i, j);
                    }
                    infoMaille.majControl();
                    xCourant += controlMaille.Width;
                    if (widthRangeeList.Count.Equals(j + 1))
                    {
                        yCourant += controlMaille.Height;
                    }
                    // Left and top diagonal strips are 4 px wide. They exist only on structural
                    // cells, are created lazily on first need, and are brought to the front so
                    // they sit above the cell controls.
                    if (infoMaille.isStructure)
                    {
                        if (infoMaille.diagLeft.controlDiag == null)
                        {
                            Control newControlDiag = infoMaille.diagLeft.createControlDiag();
                            newControlDiag.Click += diag_Click;
                            panelStruct.Controls.Add(newControlDiag);
                            newControlDiag.BringToFront();
                        }
                        infoMaille.diagLeft.majControlDiag(new Rectangle(controlMaille.Left, controlMaille.Top, 4, controlMaille.Height));
                        if (infoMaille.diagTop.controlDiag == null)
                        {
                            Control newControlDiag = infoMaille.diagTop.createControlDiag();
                            newControlDiag.Click += diag_Click;
                            panelStruct.Controls.Add(newControlDiag);
                            newControlDiag.BringToFront();
                        }
                        infoMaille.diagTop.majControlDiag(new Rectangle(controlMaille.Left, controlMaille.Top, controlMaille.Width, 4));
                    }
                    else
                    {
                        infoMaille.diagLeft.rmControlDiag();
                        infoMaille.diagTop.rmControlDiag();
                    }
                    // A right strip is drawn only at the last column or when the next cell is not
                    // structural. Otherwise the neighbour's left strip already covers that shared
                    // edge. The bottom strip below follows the same rule with the next row.
                    if ((j == widthRangeeList.Count - 1 || !listInfoMaille[i][j + 1].isStructure) && infoMaille.isStructure)
                    {
                        if (infoMaille.diagRight.controlDiag == null)
                        {
                            Control newControlDiag = infoMaille.diagRight.createControlDiag();
                            newControlDiag.Click += diag_Click;
                            panelStruct.Controls.Add(newControlDiag);
                            newControlDiag.BringToFront();
                        }
                        infoMaille.diagRight.majControlDiag(new Rectangle(controlMaille.Right, controlMaille.Top, 4, controlMaille.Height));
                    }
                    else
                    {
                        infoMaille.diagRight.rmControlDiag();
                    }
                    if ((i == heightRangeeList.Count - 1 || !listInfoMaille[i + 1][j].isStructure) && infoMaille.isStructure)
                    {
                        if (infoMaille.diagBottom.controlDiag == null)
                        {
                            Control newControlDiag = infoMaille.diagBottom.createControlDiag();
                            newControlDiag.Click += diag_Click;
                            panelStruct.Controls.Add(newControlDiag);
                            newControlDiag.BringToFront();
                        }
                        infoMaille.diagBottom.majControlDiag(new Rectangle(controlMaille.Left, controlMaille.Bottom, controlMaille.Width, 4));
                    }
                    else
                    {
                        infoMaille.diagBottom.rmControlDiag();
                    }
                }
            }
            panelStruct.ResumeLayout();
            // While floors are automatic, the reset button stays hidden.
            if (uneStructure.isPlancherAuto)
            {
                uneStructure.isPlancherAuto = true;
                bt_resetPlanchersAuto.Visible = false;
            }
            // In automatic mode all diagonals are removed and regenerated from the new grid.
            // Otherwise the existing bracing lines and strips are refreshed.
            if (uneStructure.isDiagoAuto)
            {
                removeAllDiag();
                diagAuto();
            }
            else
            {
                majDiagDEnsemble();
                majControlDiag();
            }
            majDiagColision();
            verifEscalier();
            // Rulers are placed after the cells, because their positions are read from the cells'
            // final positions.
            updateControlWidth(3);
            updateControlHeight(2);
            majLl(Convert.ToSingle(largTotal / 100m), Convert.ToSingle(hautTotal / 100m));
        }

        /// <summary>
        /// A single stair cell anywhere disables both start combos. The flag plus the second break
        /// leaves both loops at the first stair found.
        /// </summary>
        private void verifEscalier()
        {
            bool contientEscalier = false;
            for (int i = 0; i < listInfoMaille.Count; i++)
            {
                for (int j = 0; j < listInfoMaille[i].Count; j++)
                {
                    if (listInfoMaille[i][j].isEscalier)
                    {
                        contientEscalier = true;
                        break;
                    }
                }
                if (contientEscalier)
                {
                    break;
                }
            }
            cbb_DepartInt.Enabled = !contientEscalier;
            cbb_DepartExt.Enabled = !contientEscalier;
        }

        /// <summary>
        /// Uses the first row's cells to centre each column label and to put a "+" box at each
        /// column's left edge. The extra box after the last column goes on the right edge, which
        /// needs widthPbMore to hold one more entry than there are columns. y is the fixed top of
        /// the ruler.
        /// </summary>
        private void updateControlWidth(int y)
        {
            for (int i = 0; i < widthRangeeList.Count; i++)
            {
                if (listInfoMaille.Count > 0)
                {
                    Control controlMaille = listInfoMaille[0][i].controlMaille;
                    int centerX = controlMaille.Left + controlMaille.Width / 2;
                    widthRangeeList[i].labelRangee.Left = centerX - widthRangeeList[i].labelRangee.Width / 2;
                    widthPbMore[i].Location = new Point(controlMaille.Left - widthPbMore[i].Width / 2, y);
                    if (i == widthRangeeList.Count - 1)
                    {
                        widthPbMore[i + 1].Location = new Point(controlMaille.Right - widthPbMore[i].Width / 2, y);
                    }
                }
            }
        }

        /// <summary>
        /// Mirrors updateControlWidth for rows: labels are centred on the first column's cells, and
        /// "+" boxes go on each row's top edge plus the last row's bottom edge, at the fixed left
        /// x.
        /// </summary>
        private void updateControlHeight(int x)
        {
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                if (listInfoMaille[0].Count > 0)
                {
                    Control controlMaille = listInfoMaille[i][0].controlMaille;
                    int centerY = controlMaille.Top + controlMaille.Height / 2;
                    heightRangeeList[i].labelRangee.Top = centerY - heightRangeeList[i].labelRangee.Height / 2;
                    heightPbMore[i].Location = new Point(x, controlMaille.Top - heightPbMore[i].Height / 2);
                    if (i == heightRangeeList.Count - 1)
                    {
                        heightPbMore[i + 1].Location = new Point(x, controlMaille.Bottom - heightPbMore[i].Height / 2);
                    }
                }
            }
        }

        /// <summary>
        /// Appends a row of the given size at the end.
        /// </summary>
        private void addHeightControls(int value)
        {
            addHeightControls(heightRangeeList.Count, value);
        }

        /// <summary>
        /// Inserts the row label at index, but always appends the "+" box at the end of the list.
        /// Boxes are interchangeable, since updateControlHeight places them by position. The first
        /// row gets a second box so the count stays one more than the rows. No cells are created
        /// here.
        /// </summary>
        private void addHeightControls(int index, int value)
        {
            insertHeightLabelMaille(index, value);
            insertHeightPbMore(heightPbMore.Count);
            if (heightRangeeList.Count == 1)
            {
                insertHeightPbMore(heightPbMore.Count);
            }
        }

        /// <summary>
        /// Creates the cells of row pos, one per column. heightRangeeList[pos] must already exist,
        /// so the row label has to be inserted first. Diagonals are copied from the neighbouring
        /// row: the row above, or row 1 (the former first row) when inserting at the top.
        /// </summary>
        private void insertHeightControlM(int pos)
        {
            try
            {
                listInfoMaille.Insert(pos, new List<InfoMaille>());
                int oldPos = pos - 1;
                if (pos == 0)
                {
                    oldPos = 1;
                }
                for (int count = widthRangeeList.Count, j = 0; j < count; j++)
                {
                    InfoRangee iRangeeWith = widthRangeeList[j];
                    InfoRangee iRangeeHeight = heightRangeeList[pos];
                    InfoMaille newIMaille = new InfoMailleBelrirel(iRangeeWith, iRangeeHeight);
                    // Copying happens only when another row already exists. For an edge row with
                    // more than two columns, the neighbour's diagonals are copied as is. With two
                    // or fewer columns they are copied and then adjusted: at pos 0 the bottom
                    // diagonal stays on the old row, at pos 1 the top diagonal does, and next to a
                    // stair the new cells get no side diagonals. A middle row in a wider grid gets
                    // no copy.
                    if (listInfoMaille.Count > 1)
                    {
                        if ((pos == 0 || pos == heightRangeeList.Count - 1) && widthRangeeList.Count - 1 > 1)
                        {
                            InfoMaille oldMaille = listInfoMaille[oldPos][j];
                            transfertDiag(oldMaille, newIMaille);
                        }
                        else if (widthRangeeList.Count - 1 <= 1)
                        {
                            InfoMaille oldMaille = listInfoMaille[oldPos][j];
                            transfertDiag(oldMaille, newIMaille);
                            if (pos == 0)
                            {
                                newIMaille.diagBottom.isDiag = false;
                                oldMaille.diagBottom.isDiag = true;
                            }
                            else if (pos == 1)
                            {
                                newIMaille.diagTop.isDiag = false;
                                oldMaille.diagTop.isDiag = true;
                            }
                            if (oldMaille.isEscalier)
                            {
                                newIMaille.diagLeft.isDiag = false;
                                newIMaille.diagRight.isDiag = false;
                            }
                        }
                    }
                    Control control = newIMaille.createControlMaille();
                    control.MouseClick += panel_Click;
                    control.MouseDoubleClick += panel_DoubleClick;
                    listInfoMaille[pos].Add(newIMaille);
                    panelStruct.Controls.Add(control);
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>
        /// Creates the row from its size in centimetres and the size tables, wires its label click,
        /// and puts the "−" box inside the label.
        /// </summary>
        private void insertHeightLabelMaille(int index, int value)
        {
            InfoRangee infoRangee = new InfoRangee(value, cmMailleSizes, strMailleSizes);
            Control control = infoRangee.createLabelRangee();
            control.Click += labelMailleHeight_Click;
            heightRangeeList.Insert(index, infoRangee);
            panelStruct.Controls.Add(control);
            PictureBox pictureBoxLess = createPictureBoxLess(infoRangee);
            pictureBoxLess.Click += bt_lessPanelHeight_Click;
            control.Controls.Add(pictureBoxLess);
            // When the new row lands between two rows that both have a clearance, the clearance of
            // the row before it is removed.
            if (index > 0 && index < heightRangeeList.Count - 1)
            {
                InfoRangee rangeePrev = heightRangeeList[index - 1];
                InfoRangee rangeeNext = heightRangeeList[index + 1];
                if (rangeePrev.isDegagement && rangeeNext.isDegagement)
                {
                    rangeePrev.rmDegagement();
                }
            }
        }

        private void insertHeightPbMore(int index)
        {
            PictureBox pictureBoxMore = createPictureBoxMore();
            pictureBoxMore.Click += bt_morePanelHeight_Click;
            heightPbMore.Insert(index, pictureBoxMore);
            panelStruct.Controls.Add(pictureBoxMore);
        }

        /// <summary>
        /// Removes row index: its label, one "+" box (the last, since boxes are interchangeable),
        /// and every cell control. The box is disposed after it leaves the panel. updatePanel then
        /// re-lays out the remaining grid.
        /// </summary>
        private void rmHeightControls(int index)
        {
            InfoRangee infoRangee = heightRangeeList[index];
            infoRangee.rmControlRangee();
            heightRangeeList.Remove(infoRangee);
            PictureBox pictureBox = heightPbMore.Last();
            panelStruct.Controls.Remove(pictureBox);
            heightPbMore.Remove(pictureBox);
            pictureBox.Dispose();
            List<InfoMaille> rangeeMailles = listInfoMaille[index];
            foreach (InfoMaille iMaille in rangeeMailles)
            {
                iMaille.rmControlMaille();
            }
            rangeeMailles.Clear();
            listInfoMaille.Remove(rangeeMailles);
            updatePanel();
        }

        private void addWidthControls(int value)
        {
            addWidthControls(widthRangeeList.Count, value);
        }

        /// <summary>
        /// Mirrors addHeightControls for columns: the label goes at index, the "+" box is appended,
        /// and the first column gets two so there is always one more box than columns.
        /// </summary>
        private void addWidthControls(int index, int value)
        {
            insertWidthLabelMaille(index, value);
            insertWidthPbMore(widthPbMore.Count);
            if (widthRangeeList.Count == 1)
            {
                insertWidthPbMore(widthPbMore.Count);
            }
        }
    }
}
