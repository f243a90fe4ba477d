/*
 * Handles stairs and floor height for the volume form. It limits the start-post choice to the
 * current height, toggles a stair on the selected cell when the cell's size and neighbours allow
 * it, offers a height-adjustment dialog sized to whole 2 m flights, and releases designer
 * components. The handlers share the form's hauteur and currentMaille state. The stair toggle ends
 * by calling updatePanel, and a confirmed height change is shown again through afficherHauteur.
 */
using Noemi.Metier;
using System;
using System.Windows.Forms;

namespace Noemi.Presentation.Volume
{
    public partial class FM_BelrirelVolume : Form
    {
        /// <summary>
        /// Methode cbb_DepartInt_SelectedIndexChanged
        /// </summary>
        private void cbb_DepartInt_SelectedIndexChanged(object sender, EventArgs e)
        {

            // The handler detaches itself so that the SelectedIndex corrections below do not fire
            // it again; it is reattached at the end.
            cbb_DepartInt.SelectedIndexChanged -= cbb_DepartInt_SelectedIndexChanged;

            // Each height band caps the index: below 1.63 at most 1, from 1.63 up to 2.13 at most
            // 2, and from 2.13 up to 3.13 at most 3; at 3.13 or more any index is kept. For
            // example, a height of 2.0 with index 3 selected is reset to 2.
            if ((float)hauteur < 1.63 && cbb_DepartInt.SelectedIndex >= 2)
            {
                MessageBox.Show("Le poteau de depart ne peut pas depasser la hauteur plancher", "Erreur hauteur départ", MessageBoxButtons.OK, MessageBoxIcon.Information);
                cbb_DepartInt.SelectedIndex = 1;
            }
            else if ((float)hauteur >= 1.63 && (float)hauteur < 2.13 && cbb_DepartInt.SelectedIndex >= 3)
            {
                MessageBox.Show("Le poteau de depart ne peut pas depasser la hauteur plancher", "Erreur hauteur départ", MessageBoxButtons.OK, MessageBoxIcon.Information);
                cbb_DepartInt.SelectedIndex = 2;
            }
            else if ((float)hauteur >= 2.13 && (float)hauteur < 3.13 && cbb_DepartInt.SelectedIndex == 4)
            {
                MessageBox.Show("Le poteau de depart ne peut pas depasser la hauteur plancher", "Erreur hauteur départ", MessageBoxButtons.OK, MessageBoxIcon.Information);
                cbb_DepartInt.SelectedIndex = 3;
            }

            cbb_DepartInt.SelectedIndexChanged += cbb_DepartInt_SelectedIndexChanged;
        }

        /// <summary>
        /// Methode ajouterEscalierToolStripMenuItem_Click
        /// </summary>
        private void ajouterEscalierToolStripMenuItem_Click(object sender, EventArgs e)
        {
            InfoMaille mTemp = currentMaille;
            bool change = true;

            // Condition d'insertion d'escalier
            bool taille2 = (mTemp.height.cmDimension == 150 && mTemp.width.cmDimension == 300) || (mTemp.height.cmDimension == 300 && mTemp.width.cmDimension == 150);
            // Only cells of 150 by 300 or 200 by 300 cm, in either orientation, can hold a stair.
            bool taille1 = (mTemp.height.cmDimension == 200 && mTemp.width.cmDimension == 300) || (mTemp.height.cmDimension == 300 && mTemp.width.cmDimension == 200);
            // Only slots 1, 3, 5 and 7 are checked, which in the getMailleVoisine layout are the
            // four cells sharing an edge, so a stair on a diagonal does not block insertion.
            bool voisinage = (mTemp.tMaille[1] != null && mTemp.tMaille[1].isEscalier) || (mTemp.tMaille[3] != null && mTemp.tMaille[3].isEscalier)
                || (mTemp.tMaille[5] != null && mTemp.tMaille[5].isEscalier) || (mTemp.tMaille[7] != null && mTemp.tMaille[7].isEscalier);

            if (taille2 || taille1)
            {
                if (!voisinage)
                {
                    // Because this toggles, the same menu item also removes an existing stair, but
                    // only when no edge neighbour is a stair.
                    mTemp.isEscalier = !mTemp.isEscalier;
                }
                else
                    MessageBox.Show("Insertion impossible, Escalier trop proche", "Erreur insertion éscalier", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                MessageBox.Show("Insertion impossible, Longueur/largeur maille incorrect", "Erreur insertion éscalier", MessageBoxButtons.OK, MessageBoxIcon.Information);
                change = false;
            }

            // change stays true when only the neighbour test fails, so the stair type is set
            // whenever the size test passed and the cell ends up a stair.
            if (mTemp.isEscalier & change)
            {
                mTemp.typeEscalier = "'4pVoleeAcierMI";
            }


            // The panel is redrawn in every case, even after an error message.
            updatePanel();
        }

        /// <summary>
        /// Methode getMailleVoisine
        /// </summary>
        /// <param name="i">Le parametre i</param>
        /// <param name="j">Le parametre j</param>
        /// <returns>Un(e) InfoMaille[] </returns>
        private InfoMaille[] getMailleVoisine(int i, int j)
        {
            // Rows follow heightRangeeList and columns follow widthRangeeList; these bounds keep
            // every lookup inside listInfoMaille.
            int iMAX = heightRangeeList.Count - 1;
            int jMAX = widthRangeeList.Count - 1;

            // Slots run clockwise from the top left: 0 up-left, 1 up, 2 up-right, 3 right, 4
            // down-right, 5 down, 6 down-left, 7 left. A slot outside the grid stays null, so a
            // corner cell gets only three entries.
            InfoMaille[] voisinage = new InfoMaille[8];

            if (i > 0 && j > 0)
            {
                voisinage[0] = listInfoMaille[i - 1][j - 1];
            }

            if (i > 0)
            {
                voisinage[1] = listInfoMaille[i - 1][j];
            }

            if (i > 0 && j < jMAX)
            {
                voisinage[2] = listInfoMaille[i - 1][j + 1];
            }

            if (j < jMAX)
            {
                voisinage[3] = listInfoMaille[i][j + 1];
            }

            if (i < iMAX && j < jMAX)
            {
                voisinage[4] = listInfoMaille[i + 1][j + 1];
            }

            if (i < iMAX)
            {
                voisinage[5] = listInfoMaille[i + 1][j];
            }

            if (i < iMAX && j > 0)
            {
                voisinage[6] = listInfoMaille[i + 1][j - 1];
            }

            if (j > 0)
            {
                voisinage[7] = listInfoMaille[i][j - 1];
            }

            return voisinage;
        }

        /// <summary>
        /// Methode choixHauteurEscalier
        /// </summary>
        /// <returns>Un(e) bool </returns>
        private bool choixHauteurEscalier()
        {
            string decimaleSeparator = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
            float fHauteur = (float)hauteur;
            float hauteurMax = (float)hauteur;
            bool retour = true;
            int nbHautEsc = 0;
            float h = (float)hauteur;

            // This counts whole 2 m flights strictly below the height: 5.0 gives 2 flights and
            // leaves 1.0, while exactly 4.0 gives 1 flight and leaves 2.0.
            while (h > 2.0f) //on va chercher le nombre d'escalier de 2m
            {
                h -= 2.0f;
                nbHautEsc++;
            }

            // A remainder of 0.5 or less returns true without a dialog. With a height of 5.0, the
            // remainder of 1.0 yields a proposed 4.3 and a maximum of 6.3, both passed to the
            // dialog.
            if (h > 0.5f) //si il y a plus de 50cm de plus on propose de les mettres
            {
                fHauteur = (nbHautEsc * 2) + 0.3f;
                hauteurMax = nbHautEsc * 2 + 2.3f;

                ENT_Hauteur_Roues choixlng = new ENT_Hauteur_Roues((decimal)fHauteur, (decimal)hauteurMax);

                if (choixlng.ShowDialog() == DialogResult.OK)
                {
                    // Only a confirmed dialog changes hauteur; cancelling leaves it unchanged and
                    // makes the method return false.
                    hauteur = choixlng.hauteur;
                    afficherHauteur();
                }
                else
                {
                    retour = false;
                }
            }
            return retour;
        }

        /// <summary>
        /// Methode Dispose
        /// </summary>
        /// <param name="disposing">Le parametre disposing</param>
        protected override void Dispose(bool disposing)
        {
            // components is disposed only on an explicit Dispose call, before the base form
            // releases its own resources.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
