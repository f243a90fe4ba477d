/*
 * Handles the events of the structure table form: the per-structure buttons that create or reopen,
 * delete, or open the plans of a structure, the two piece combo boxes, and the language menu. Each
 * structure button's Tag holds its slot number as text. That number indexes MaListe.MesStructures
 * and the plans grid column, so creating, deleting and opening all go through that shared index.
 * Deleting shifts the button groups, the structure names and the grid columns so that tags and
 * column positions stay in line with the list. The designation and reference combos mirror each
 * other, add the chosen piece to the default collection and refresh the pieces grid. The transport
 * window is created once, shown for a colisage structure, and closed when that structure is
 * deleted.
 */
using Microsoft.Win32;
using Noemi.Metier;
using Noemi.Presentation.Transport;
using Noemi.Properties;
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Resources;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;
namespace Noemi.Presentation
{
    public partial class FM_Tableau : Form
    {
		/// <summary>
		/// Opens the editor for the slot whose number is in the clicked button's Tag. If the slot
		/// is not loaded, the user picks a structure type in FM_ChoixMateriel and a new object of
		/// that type is built for the slot. If it is loaded, the existing object is reopened with
		/// its matching editor. Each new object receives the slot index, Piece_collec_All and
		/// MaListe.MonDecompte, so it shares the table's piece collection and count.
		/// </summary>
		private void bt_nouveau_Click(object sender, EventArgs e)
        {
            Button button = (Button)sender;
            int index = int.Parse(button.Tag.ToString());
            // The exact type test matches only a plain om_Structure, not a subclass. Such a slot
            // is skipped when its list is not empty. An om_Sync slot is skipped as well, so
            // neither can be created over or reopened from here.
            if (MaListe.MesStructures[index].GetType() == typeof(om_Structure) && !((om_Structure)MaListe.MesStructures[index]).ListeVide)
            {
                return;
            }
            if (MaListe.MesStructures[index] is om_Sync)
            {
                return;
            }
            // An unloaded slot goes through the type picker. A loaded one falls to the else
            // branch, which reopens it without asking.
            if (!MaListe.MesStructures[index].loaded)
            {
                FM_ChoixMateriel choixMateriel = new FM_ChoixMateriel();
                // The picker is filled by one of two init methods, chosen by comparing
                // Constante.societe with "EE".
                if (Constante.societe == "EE")
                {
                    initChoixMatEE(choixMateriel);
                }
                else
                {
                    initChoixMatMI(choixMateriel);
                }
                // Cancelling the picker leaves the slot untouched. On OK, exactly one branch below
                // runs for structureChoisie, and a value that none of them lists does nothing.
                if (choixMateriel.ShowDialog() == DialogResult.OK)
                {
                    if (choixMateriel.structureChoisie == om_Structure.typeStructure.alsazov2)
                    {
                        om_AlsazoV2 alsazoV2 = new om_AlsazoV2(index, Piece_collec_All, MaListe.MonDecompte);
                        openCrabv2(button, index, alsazoV2);
                    }
                    else if (choixMateriel.structureChoisie == om_Structure.typeStructure.alsazo)
                    {
                        om_Alsazo alsazo = new om_Alsazo(index, Piece_collec_All, MaListe.MonDecompte);
                        openCrab(button, index, alsazo);
                    }
                    else if (choixMateriel.structureChoisie == om_Structure.typeStructure.volumeCrab)
                    {
                        om_Volume volume = new om_Volume(index, Piece_collec_All, MaListe.MonDecompte);
                        openVolume(button, index, volume);
                    }
                    else if (choixMateriel.structureChoisie == om_Structure.typeStructure.tourechaf)
                    {
                        om_Tourechaf tourechaf = new om_Tourechaf(index, Piece_collec_All, MaListe.MonDecompte);
                        openTec(button, index, tourechaf);
                    }
                    else if (choixMateriel.structureChoisie == om_Structure.typeStructure.volumeTec)
                    {
                        om_TaldaNor taldaNor = new om_TaldaNor(index, Piece_collec_All, MaListe.MonDecompte);
                        // The true flag is passed only when the object is new. The reopen branches
                        // for the same editors pass false.
                        openTecVol(button, index, taldaNor, true);
                    }
                    else if (choixMateriel.structureChoisie == om_Structure.typeStructure.talsavik)
                    {
                        om_Talsavik talsavik = new om_Talsavik(index, Piece_collec_All, MaListe.MonDecompte);
                        openElib(button, index, talsavik);
                    }
                    else if (choixMateriel.structureChoisie == om_Structure.typeStructure.talsavik_MDS)
                    {
                        // om_Talsavik_MDS and om_TalsavikMini are assigned to om_Talsavik
                        // variables, so they go through openElib. On reopen they are also caught
                        // by the om_Talsavik test.
                        om_Talsavik talsavikMds = new om_Talsavik_MDS(index, Piece_collec_All, MaListe.MonDecompte);
                        openElib(button, index, talsavikMds);
                    }
                    else if (choixMateriel.structureChoisie == om_Structure.typeStructure.talsavikMini)
                    {
                        om_Talsavik talsavikMini = new om_TalsavikMini(index, Piece_collec_All, MaListe.MonDecompte);
                        openElib(button, index, talsavikMini);
                    }
                    else if (choixMateriel.structureChoisie == om_Structure.typeStructure.helicrab)
                    {
                        om_Helicrab helicrab = new om_Helicrab(index, Piece_collec_All, MaListe.MonDecompte);
                        openHelicrab(button, index, helicrab);
                    }
                    else if (choixMateriel.structureChoisie == om_Structure.typeStructure.escalier_chantier10p)
                    {
                        // Both site stairs are built as om_Volume with an explicit type argument.
                        // On reopen they match the om_Volume test and go through openVolume.
                        om_Volume escalier10p = new om_Volume(index, Piece_collec_All, MaListe.MonDecompte, om_Structure.typeStructure.escalier_chantier10p);
                        openEscalierChantier10p(button, index, escalier10p);
                    }
                    else if (choixMateriel.structureChoisie == om_Structure.typeStructure.escalier_chantier4p_alu)
                    {
                        om_Volume escalier4pAlu = new om_Volume(index, Piece_collec_All, MaListe.MonDecompte, om_Structure.typeStructure.escalier_chantier4p_alu);
                        openEscalierChantier4pAlu(button, index, escalier4pAlu);
                    }
                    else if (choixMateriel.structureChoisie == om_Structure.typeStructure.volumeBelrirel)
                    {
                        om_BelrirelVolume belrirelVolume = new om_BelrirelVolume(index, Piece_collec_All, MaListe.MonDecompte);
                        openBelrirelVolume(button, index, belrirelVolume);
                    }
                    else if (choixMateriel.structureChoisie == om_Structure.typeStructure.escalier_acier4p_mills)
                    {
                        // The steel stair is an om_BelrirelVolume with a type argument, so on
                        // reopen it goes through openBelrirelVolume.
                        om_BelrirelVolume escalierAcier = new om_BelrirelVolume(index, Piece_collec_All, MaListe.MonDecompte, om_Structure.typeStructure.escalier_acier4p_mills);
                        openEscalierChantier4pACierMills(button, index, escalierAcier);
                    }
                    else if (choixMateriel.structureChoisie == om_Structure.typeStructure.facadier)
                    {
                        om_Facadier facadier = new om_Facadier(index, Piece_collec_All, MaListe.MonDecompte);
                        openFacadier(button, index, facadier);
                    }
                    else if (choixMateriel.structureChoisie == om_Structure.typeStructure.calculStructure)
                    {
                        om_CalculStructure calculStructure = new om_CalculStructure(index, Piece_collec_All, MaListe.MonDecompte);
                        openCalculStructure(button, index, calculStructure);
                    }
                    else if (choixMateriel.structureChoisie == om_Structure.typeStructure.circulaire)
                    {
                        om_Circulaire circulaire = new om_Circulaire(index, Piece_collec_All, MaListe.MonDecompte);
                        openCirculaire(button, index, circulaire);
                    }
                    else if (choixMateriel.structureChoisie == om_Structure.typeStructure.colisage)
                    {
                        // Only the colisage branch catches errors. Building or opening it can fail
                        // while its file is read, and the failure is shown to the user and pushed
                        // to the error log instead of leaving the handler.
                        try
                        {
                            om_Colisage nouveauColisage = new om_Colisage(index, Piece_collec_All, MaListe.MonDecompte);
                            openColisage(button, index, nouveauColisage);
                        }
                        catch (Exception ex)
                        {
                            NoemiError erreur = new NoemiError(maRM.GetString("ErreurChargementFichier"), "\nNoemi.om_Colisage.lireColisage()", ex.Message);
                            erreur.ShowError();
                            erreur.PushError();
                        }
                    }
                    else if (choixMateriel.structureChoisie == om_Structure.typeStructure.volumeTecCalcul)
                    {
                        om_TaldaNorCalcul taldaNorCalcul = new om_TaldaNorCalcul(index, Piece_collec_All, MaListe.MonDecompte);
                        openTecVolCalcul(button, index, taldaNorCalcul, true);
                    }
                    else if (choixMateriel.structureChoisie == om_Structure.typeStructure.volumeTecCLA)
                    {
                        om_TaldaNorCLA taldaNorCLA = new om_TaldaNorCLA(index, Piece_collec_All, MaListe.MonDecompte);
                        openTecVolCLA(button, index, taldaNorCLA);
                    }
                    else if (choixMateriel.structureChoisie == om_Structure.typeStructure.volumeTecPRE)
                    {
                        om_TaldaNorPRE taldaNorPRE = new om_TaldaNorPRE(index, Piece_collec_All, MaListe.MonDecompte);
                        openTecVolPRE(button, index, taldaNorPRE, true);
                    }
                    else if (choixMateriel.structureChoisie == om_Structure.typeStructure.talsavikHexa)
                    {
                        om_TalsavikHexa talsavikHexa = new om_TalsavikHexa(index, Piece_collec_All, MaListe.MonDecompte);
                        openElibHexa(button, index, talsavikHexa);
                    }
                    else if (choixMateriel.structureChoisie == om_Structure.typeStructure.tuto)
                    {
                        // The tutorial choice only opens documentation. No object is stored, so
                        // the slot stays unloaded.
                        Noemi.Utilitaires.Documentations.ouvrireTutoMI();
                    }
                    else if (choixMateriel.structureChoisie == om_Structure.typeStructure.pylone)
					{
						om_Pylone pylone = new om_Pylone(index, Piece_collec_All, MaListe.MonDecompte);
						openPylone(button, index, pylone);
					}
				}
            }
            else
            {
                // Reopening resets ecrireDxf.blocksImb to a new Liste_Imbrik before the editor
                // opens. The order of the is tests matters: a class must be tested before any
                // class it derives from, or the earlier, wider test catches it. om_AlsazoV2 is
                // tested before om_Alsazo, and the three om_TaldaNor variants are tested before
                // om_TaldaNor.
                if (MaListe.MesStructures[index] is om_AlsazoV2)
                {
                    ((om_AlsazoV2)MaListe.MesStructures[index]).ecrireDxf.blocksImb = new Liste_Imbrik();
                    openCrabv2(button, index, (om_AlsazoV2)MaListe.MesStructures[index]);
                }
                else if (MaListe.MesStructures[index] is om_Alsazo)
                {
                    ((om_Alsazo)MaListe.MesStructures[index]).ecrireDxf.blocksImb = new Liste_Imbrik();
                    openCrab(button, index, (om_Alsazo)MaListe.MesStructures[index]);
                }
                else if (MaListe.MesStructures[index] is om_Volume)
                {
                    ((om_Volume)MaListe.MesStructures[index]).ecrireDxf.blocksImb = new Liste_Imbrik();
                    openVolume(button, index, (om_Volume)MaListe.MesStructures[index]);
                }
                else if (MaListe.MesStructures[index] is om_Tourechaf)
                {
                    ((om_Tourechaf)MaListe.MesStructures[index]).ecrireDxf.blocksImb = new Liste_Imbrik();
                    openTec(button, index, (om_Tourechaf)MaListe.MesStructures[index]);
                }
                else if (MaListe.MesStructures[index] is om_TaldaNorCalcul)
                {
                    ((om_TaldaNorCalcul)MaListe.MesStructures[index]).ecrireDxf.blocksImb = new Liste_Imbrik();
                    openTecVolCalcul(button, index, (om_TaldaNorCalcul)MaListe.MesStructures[index], false);
                }
                else if (MaListe.MesStructures[index] is om_TaldaNorPRE)
                {
                    ((om_TaldaNorPRE)MaListe.MesStructures[index]).ecrireDxf.blocksImb = new Liste_Imbrik();
                    openTecVolPRE(button, index, (om_TaldaNorPRE)MaListe.MesStructures[index], false);
                }
                else if (MaListe.MesStructures[index] is om_TaldaNorCLA)
                {
                    ((om_TaldaNorCLA)MaListe.MesStructures[index]).ecrireDxf.blocksImb = new Liste_Imbrik();
                    openTecVolCLA(button, index, (om_TaldaNorCLA)MaListe.MesStructures[index]);
                }
                else if (MaListe.MesStructures[index] is om_TaldaNor)
                {
                    ((om_TaldaNor)MaListe.MesStructures[index]).ecrireDxf.blocksImb = new Liste_Imbrik();
                    openTecVol(button, index, (om_TaldaNor)MaListe.MesStructures[index], false);
                }
                else if (MaListe.MesStructures[index] is om_Talsavik)
                {
                    ((om_Talsavik)MaListe.MesStructures[index]).ecrireDxf.blocksImb = new Liste_Imbrik();
                    openElib(button, index, (om_Talsavik)MaListe.MesStructures[index]);
                }
                else if (MaListe.MesStructures[index] is om_Helicrab)
                {
                    ((om_Helicrab)MaListe.MesStructures[index]).ecrireDxf.blocksImb = new Liste_Imbrik();
                    openHelicrab(button, index, (om_Helicrab)MaListe.MesStructures[index]);
                }
                else if (MaListe.MesStructures[index] is om_BelrirelVolume)
                {
                    ((om_BelrirelVolume)MaListe.MesStructures[index]).ecrireDxf.blocksImb = new Liste_Imbrik();
                    openBelrirelVolume(button, index, (om_BelrirelVolume)MaListe.MesStructures[index]);
                }
                else if (MaListe.MesStructures[index] is om_Facadier)
                {
                    ((om_Facadier)MaListe.MesStructures[index]).ecrireDxf.blocksImb = new Liste_Imbrik();
                    openFacadier(button, index, (om_Facadier)MaListe.MesStructures[index]);
                }
                else if (MaListe.MesStructures[index] is om_CalculStructure)
                {
                    ((om_CalculStructure)MaListe.MesStructures[index]).ecrireDxf.blocksImb = new Liste_Imbrik();
                    openCalculStructure(button, index, (om_CalculStructure)MaListe.MesStructures[index]);
                }
                else if (MaListe.MesStructures[index] is om_Circulaire)
                {
                    ((om_Circulaire)MaListe.MesStructures[index]).ecrireDxf.blocksImb = new Liste_Imbrik();
                    openCirculaire(button, index, (om_Circulaire)MaListe.MesStructures[index]);
                }
                else if (MaListe.MesStructures[index] is om_Colisage)
                {
                    // A loaded colisage slot opens the packing window. It does not get an editor
                    // and its blocks list is not reset.
                    openFenetreColisage();
                }
                else if (MaListe.MesStructures[index] is om_TalsavikHexa)
                {
                    // The om_TalsavikHexa and om_Pylone branches do not reset blocksImb before
                    // opening.
                    openElibHexa(button, index, (om_TalsavikHexa)MaListe.MesStructures[index]);
                }
				else if (MaListe.MesStructures[index] is om_Pylone)
				{
					openPylone(button, index, (om_Pylone)MaListe.MesStructures[index]);
				}
			}
        }

        /// <summary>
        /// Looks for the plans grid row whose header Tag is the "NumAffaire" resource string.
        /// Returns 0, the first row, when no row matches.
        /// </summary>
        private int getIndexLigneNumAffaire()
        {
            int indexLigne = 0;
            foreach (DataGridViewRow row in dgv_Plans.Rows)
            {
                // The cast to object makes this a reference comparison, so a row matches only when
                // its Tag holds the same string instance that GetString returns here.
                if (row.HeaderCell.Tag == (object)maRM.GetString("NumAffaire"))
                {
                    return row.Index;
                }
            }
            return indexLigne;
        }

        /// <summary>
        /// Deletes the structure in the clicked slot after confirmation. It keeps the button panel,
        /// the structure names, and the plans and pieces grid columns in line with the shortened
        /// list, then calls suppCompteur, removes the structure and rebuilds the table.
        /// </summary>
        private void bt_Suppr_Click(object sender, EventArgs e)
        {
            Button button = (Button)sender;
            // indexBouton is the button's position among all controls of pan_boutons. index is the
            // structure slot taken from the Tag.
            int index = int.Parse(button.Tag.ToString());
            int indexBouton = pan_boutons.Controls.IndexOf(button);
            // The last slot of the list cannot be deleted here. With 4 structures, only slots 0 to
            // 2 go further.
            if (index >= MaListe.MesStructures.Count - 1)
            {
                return;
            }
            string titre = "";
            // The dialog title comes from row 0 of the slot's column. A "SoldeAffaire" column uses
            // its value in the NumAffaire row instead. An empty cell gives "Structure" plus
            // incrementLetter(index + 1).
            if (dgv_Plans.Rows[0].Cells[index].Value != null)
            {
                if (dgv_Plans.Rows[0].Cells[index].Value.ToString() == maRM.GetString("SoldeAffaire"))
                {
                    titre = dgv_Plans[index, getIndexLigneNumAffaire()].Value.ToString();
                }
                else
                {
                    titre = dgv_Plans[index, 0].Value.ToString();
                }
            }
            else
            {
                titre = maRM.GetString("Structure") + " " + ToolBox.incrementLetter(index + 1);
            }
            int nbStructures = MaListe.MesStructures.Count;
            // A locked structure is refused before any dialog is shown.
            if (MaListe.MesStructures[index].isLock)
            {
                MessageBox.Show(maRM.GetString("structVerouille"), maRM.GetString("Suppression"));
                return;
            }
            DialogResult dialogResult = DialogResult.None;
            // The question text is "SupprimerSoldeAffaire" only when row 0 holds the
            // "SoldeAffaire" text. An empty cell or any other value asks with "SupprimerListe".
            dialogResult = ((dgv_Plans.Rows[0].Cells[index].Value == null) ? MessageBox.Show(maRM.GetString("SupprimerListe") + titre + " ?", maRM.GetString("Suppression"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) : ((!(dgv_Plans.Rows[0].Cells[index].Value.ToString() == maRM.GetString("SoldeAffaire"))) ? MessageBox.Show(maRM.GetString("SupprimerListe") + titre + " ?", maRM.GetString("Suppression"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) : MessageBox.Show(maRM.GetString("SupprimerSoldeAffaire") + titre + " ?", maRM.GetString("Suppression"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)));
            if (dialogResult == DialogResult.Yes)
            {
                // Per-structure columns of the pieces grid start right after the "Total" column.
                int premiereColonne = dgv_Pieces.Columns["Total"].Index + 1;
                if ((index == 0 && index == MaListe.MesStructures.Count - 1) || index == MaListe.MesStructures.Count - 1)
                {
                    MaListe.MesStructures.RemoveAt(index);
					MaListe.MesStructures.Insert(index, new om_Structure(index, Piece_collec_All, MaListe.MonDecompte));
					MaListe.MesStructures[index].NbStructures = 1m;
					MaListe.MesStructures[index].NomStructure = maRM.GetString("PlanC") + " " + ToolBox.incrementLetter(index + 1);
				}
                else
                {
                    // Each structure has three controls in pan_boutons. The loop walks these
                    // groups from the last one down to the clicked one, and each group takes the
                    // Location, Name and Tag of the group before it. Only the first control of a
                    // group also takes its Text. Example with 4 structures: j = 11 copies controls
                    // 6 to 8 into 9 to 11, then j = 8 copies 3 to 5 into 6 to 8.
                    for (int j = nbStructures * 3 - 1; j > indexBouton - 1; j -= 3)
                    {
                        // For j below 5 there is no earlier group to copy from, since j - 5 would
                        // be negative.
                        if (j < 5)
                        {
                            continue;
                        }
                        pan_boutons.Controls[j - 2].Location = pan_boutons.Controls[j - 5].Location;
                        pan_boutons.Controls[j - 2].Name = pan_boutons.Controls[j - 5].Name;
                        pan_boutons.Controls[j - 2].Text = pan_boutons.Controls[j - 5].Text;
                        pan_boutons.Controls[j - 2].Tag = pan_boutons.Controls[j - 5].Tag;
                        pan_boutons.Controls[j - 1].Location = pan_boutons.Controls[j - 4].Location;
                        pan_boutons.Controls[j - 1].Name = pan_boutons.Controls[j - 4].Name;
                        pan_boutons.Controls[j - 1].Tag = pan_boutons.Controls[j - 4].Tag;
                        pan_boutons.Controls[j].Location = pan_boutons.Controls[j - 3].Location;
                        pan_boutons.Controls[j].Name = pan_boutons.Controls[j - 3].Name;
                        pan_boutons.Controls[j].Tag = pan_boutons.Controls[j - 3].Tag;
                    }
                    // The clicked button is removed together with its previous and next controls
                    // in tab order.
                    pan_boutons.Controls.Remove(GetNextControl(button, forward: false));
                    pan_boutons.Controls.Remove(GetNextControl(button, forward: true));
                    pan_boutons.Controls.Remove(button);
                    // Names and indexStruct shift up by one from the end down to the slot after
                    // index. Each later structure takes the values of the one before it.
                    for (int k = nbStructures - 1; k > index; k--)
                    {
                        MaListe.MesStructures[k].NomStructure = MaListe.MesStructures[k - 1].NomStructure;
                        MaListe.MesStructures[k].indexStruct = MaListe.MesStructures[k - 1].indexStruct;
                    }
                    // Structure index maps directly to the plans grid column index, as the
                    // cell reads above assume.
                    dgv_Plans.Columns.RemoveAt(index);
                    dgv_Pieces.Columns.RemoveAt(index * 2 + premiereColonne);
                    // The second RemoveAt at the same position removes the partner column, which
                    // moved into that position after the first removal. Example: with
                    // premiereColonne 5 and index 1, both calls remove column 7.
                    dgv_Pieces.Columns.RemoveAt(index * 2 + premiereColonne);
                    // The columns left are renamed by place, as AjoutColonnesDecpte names them:
                    // PiecesU1, PiecesT1, PiecesU2, ...
                    foreach (DataGridViewColumn column in dgv_Pieces.Columns)
                    {
                        if (column.Index >= premiereColonne)
                        {
                            // Example with premiereColonne 5: the column at index 8 gives 8 - 5 =
                            // 3, which is odd, so it becomes "PiecesT", and 3 / 2 + 1 = 2, so its
                            // name is "PiecesT2".
                            column.Name = ((column.Index - premiereColonne) % 2 == 0 ? "PiecesU" : "PiecesT") + ((column.Index - premiereColonne) / 2 + 1);
                        }
                    }
                    // The count still includes the structure being deleted, because it is removed
                    // further down. Columns are renamed from left to right in descending order.
                    // With 4 structures and 3 columns left, the names are "PlanC 4", "PlanC 3" and
                    // "PlanC 2".
                    int numero = MaListe.MesStructures.Count;
                    foreach (DataGridViewColumn column2 in dgv_Plans.Columns)
                    {
                        column2.Name = maRM.GetString("PlanC") + " " + numero;
                        numero--;
                    }
                }
                // Deleting the colisage structure closes the shared transport window and clears
                // both references, so the next colisage creates a new window.
                if (MaListe.MesStructures[index] == colisage)
                {
                    if (fmTransport != null)
                    {
                        fmTransport.Close();
                        fmTransport = null;
                    }
                    colisage = null;
                }
                // suppCompteur runs before RemoveAt, while the structure is still at index.
                MaListe.MesStructures[index].suppCompteur();
                MaListe.MesStructures.RemoveAt(index);
                ((Button)sender).Image = Resources.newStructure;
                majTableau();
            }
        }

        /// <summary>
        /// Opens the plans of the clicked slot. A colisage slot shows the transport window.
        /// Otherwise the number of plan formats present decides: none does nothing, one opens
        /// directly, and several let the user choose. Any exception is reported as an already open
        /// plan.
        /// </summary>
        private void bt_Plan3D_Click(object sender, EventArgs e)
        {
            int index = int.Parse(((Button)sender).Tag.ToString());
            try
            {
                if (MaListe.MesStructures[index] is om_Colisage)
                {
                    om_Colisage structureColisage = (om_Colisage)MaListe.MesStructures[index];
                    // The transport data is reloaded on every click. The window is created and its
                    // VisibleChanged handler added only the first time, so the handler is never
                    // attached twice.
                    structureColisage.chargerTransport();
                    if (fmTransport == null)
                    {
                        fmTransport = new FM_Transport(Piece_collec_All);
                        fmTransport.VisibleChanged += fmTransport_VisibleChanged;
                        fmTransport.initTransport(structureColisage.transport);
                    }
                    fmTransport.Show();
                    return;
                }
                // Each flag AUnPlanDXF, SKP, RVT and PDF adds one, so nbPlans ranges from 0 to 4.
                int nbPlans = 0;
                nbPlans += (MaListe.MesStructures[index].AUnPlanDXF ? 1 : 0);
                nbPlans += (MaListe.MesStructures[index].AUnPlanSKP ? 1 : 0);
                nbPlans += (MaListe.MesStructures[index].AUnPlanRVT ? 1 : 0);
                nbPlans += (MaListe.MesStructures[index].AUnPlanPDF ? 1 : 0);
                if (nbPlans < 1)
                {
                    return;
                }
                if (nbPlans == 1)
                {
                    // With a single plan the order is SketchUp, Revit, PDF, and DXF last through
                    // ouvrirPlan.
                    if (MaListe.MesStructures[index].AUnPlanSKP)
                    {
                        ExporterPlanNOEMISketchUp(MaListe.MesStructures[index]);
                    }
                    else if (MaListe.MesStructures[index].AUnPlanRVT)
                    {
                        ExporterPlanNOEMIRevit(MaListe.MesStructures[index]);
                    }
                    else if (MaListe.MesStructures[index].AUnPlanPDF)
                    {
                        ouvrirPlanPDF(MaListe.MesStructures[index]);
                    }
                    else
                    {
                        ouvrirPlan(MaListe.MesStructures[index]);
                    }
                }
                else
                {
                    // Only the formats present are offered, in the order AutoCAD, SketchUp, Revit,
                    // realistic.
                    FM_ChoixPlan choixPlan = new FM_ChoixPlan();
                    if (MaListe.MesStructures[index].AUnPlanDXF)
                    {
                        choixPlan.addPlanACAD();
                    }
                    if (MaListe.MesStructures[index].AUnPlanSKP)
                    {
                        choixPlan.addPlanSKP();
                    }
                    if (MaListe.MesStructures[index].AUnPlanRVT)
                    {
                        choixPlan.addPlanRVT();
                    }
                    if (MaListe.MesStructures[index].AUnPlanPDF)
                    {
                        choixPlan.addPlanRealiste();
                    }
                    if (choixPlan.ShowDialog() == DialogResult.Cancel)
                    {
                        return;
                    }
                    // Any choice other than Skp, Rvt or Realiste opens the AutoCAD plan through
                    // ouvrirPlan.
                    if (choixPlan.PlanTypeChoisie == Noemi.Metier.PlanType.Skp)
                    {
                        ExporterPlanNOEMISketchUp(MaListe.MesStructures[index]);
                    }
                    else if (choixPlan.PlanTypeChoisie == Noemi.Metier.PlanType.Rvt)
                    {
                        ExporterPlanNOEMIRevit(MaListe.MesStructures[index]);
                    }
                    else if (choixPlan.PlanTypeChoisie == Noemi.Metier.PlanType.Realiste)
                    {
                        ouvrirPlanPDF(MaListe.MesStructures[index]);
                    }
                    else
                    {
                        ouvrirPlan(MaListe.MesStructures[index]);
                    }
                }
            }
            catch (Exception)
            {
                // Every exception above ends here and gives the same "already open" message,
                // whatever its cause.
                MessageBox.Show(maRM.GetString("LePlan") + MaListe.MesStructures[index].NomStructure + maRM.GetString("EstDejaOuvert"), maRM.GetString("Info"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                if (viewer3D != null)
                {
                    try
                    {
                        // These are the Win32 SWP_NOSIZE and SWP_NOMOVE flags. With a zero
                        // insert-after handle, which is HWND_TOP, SetWindowPos raises the viewer's
                        // main window to the top of the z-order without moving or resizing it. Any
                        // failure of that call is ignored.
                        int swpNoSize = 1;
                        int swpNoMove = 2;
                        NativeMethods.SetWindowPos(new HandleRef(viewer3D, viewer3D.MainWindowHandle), new HandleRef(null, IntPtr.Zero), 0, 0, 0, 0, swpNoMove | swpNoSize);
                    }
                    catch
                    {
                    }
                }
            }
        }

        /// <summary>
        /// Picking a designation selects the same piece in the reference combo. It then adds the
        /// piece to Piece_collec_defaut, rebuilds and filters the pieces grid, and focuses the
        /// piece's row.
        /// </summary>
        private void cbb_designation_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cbb_designation.DataSource != null && ((ComboBox)sender).SelectedItem is om_Piece)
            {
                om_Piece piece = (om_Piece)((ComboBox)sender).SelectedItem;
                try
                {
                    // The reference handler is detached while its selection is set, because that
                    // handler would otherwise set this combo again and repeat the adding and
                    // refreshing. If FindString finds nothing, SelectedIndex becomes -1 and the
                    // reference combo is left empty.
                    cbb_ref.SelectedIndexChanged -= cbb_ref_SelectedIndexChanged;
                    cbb_ref.SelectedIndex = cbb_ref.FindString(piece.Reference);
                    cbb_ref.SelectedIndexChanged += cbb_ref_SelectedIndexChanged;
                    // The piece is added only once, even if it is selected again.
                    if (!Piece_collec_defaut.Contains(piece))
                    {
                        Piece_collec_defaut.Add(piece);
                    }
                    majSourceDgvPieces();
                    RemplirDgvPieces();
                    filterRows();
                    // The row is located by reference in SourceTrie after filtering, so it matches
                    // the grid as it is now shown.
                    int rowIndexSourceTrie = SourceTrie.Index(piece.Reference);
                    FocusPieceAjoutee(rowIndexSourceTrie);
                    dgv_Pieces.Focus();
                }
                catch (Exception)
                {
                    MessageBox.Show(maRM.GetString("Erreur9"), maRM.GetString("ErreurSaisie"), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                }
            }
        }

        /// <summary>
        /// Any key closes the open drop-down list, so typing goes to the text box and not to the
        /// list.
        /// </summary>
        private void cbb_designation_KeyDown(object sender, KeyEventArgs e)
        {
            if (cbb_designation.DroppedDown)
            {
                cbb_designation.DroppedDown = false;
            }
        }

        /// <summary>
        /// Mirrors cbb_designation_SelectedIndexChanged: it selects the matching designation with
        /// that combo's handler detached, then adds the piece and refreshes and focuses the grid.
        /// </summary>
        private void cbb_ref_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cbb_designation.DataSource != null && ((ComboBox)sender).SelectedItem is om_Piece)
            {
                om_Piece piece = (om_Piece)((ComboBox)sender).SelectedItem;
                try
                {
                    cbb_designation.SelectedIndexChanged -= cbb_designation_SelectedIndexChanged;
                    cbb_designation.SelectedIndex = cbb_designation.FindString(piece.Designation);
                    cbb_designation.SelectedIndexChanged += cbb_designation_SelectedIndexChanged;
                    if (!Piece_collec_defaut.Contains(piece))
                    {
                        Piece_collec_defaut.Add(piece);
                    }
                    majSourceDgvPieces();
                    RemplirDgvPieces();
                    filterRows();
                    int rowIndexSourceTrie = SourceTrie.Index(piece.Reference);
                    FocusPieceAjoutee(rowIndexSourceTrie);
                    dgv_Pieces.Focus();
                }
                catch (Exception)
                {
                    MessageBox.Show(maRM.GetString("Erreur9"), maRM.GetString("ErreurSaisie"), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                }
            }
        }

        private void cbb_ref_KeyDown(object sender, KeyEventArgs e)
        {
            if (cbb_ref.DroppedDown)
            {
                cbb_ref.DroppedDown = false;
            }
            // On Enter, FindString looks for the first item that starts with the typed text,
            // without regard to case. If one is found, selecting it raises
            // cbb_ref_SelectedIndexChanged when the index changes. With no match, nothing happens.
            if (e.KeyCode == Keys.Return)
            {
                int indexTrouve = cbb_ref.FindString(cbb_ref.Text);
                if (indexTrouve >= 0)
                {
                    cbb_ref.SelectedIndex = indexTrouve;
                }
            }
        }
        /// <summary>
        /// Row colours are redrawn whenever the transport window is shown or hidden.
        /// </summary>
        private void fmTransport_VisibleChanged(object sender, EventArgs e)
        {
            ColorerLignes();
        }

        /// <summary>
        /// After the user confirms the restart notice, the culture name, such as "fr-FR", is saved
        /// as the "Langage" registry parameter and the form closes. Cancel changes nothing.
        /// </summary>
        private void afficherTexte(System.Globalization.CultureInfo culture)
        {
            if (MessageBox.Show(maRM.GetString("InfoRestart"), base.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) == DialogResult.OK)
            {
                try
                {
                    // A failed registry write is reported, but the form still closes.
                    winReg.setParamReg("Langage", culture.Name);
                }
                catch (Exception ex)
                {
                    NoemiError erreur = new NoemiError(maRM.GetString("Erreur"), "\nNoemi.FM_Accueil.afficherTexte()", ex.Message);
                    erreur.ShowError();
                    erreur.PushError();
                }
                Close();
            }
        }
        /// <summary>
        /// Hides the menu item for the language already in use. The Brazilian item is shown only
        /// when Constante.societe equals "EE".
        /// </summary>
        private void detection_langue()
        {
            francaisToolStripMenuItem.Visible = !Culture.CurrentIsFR();
            bresilienToolStripMenuItem.Visible = Constante.societe == "EE" && !Culture.CurrentIsBR();
            anglaisToolStripMenuItem.Visible = !Noemi.Utilitaires.Culture.CurrentIsEN();
            neerlandaisToolStripMenuItem.Visible = !Noemi.Utilitaires.Culture.CurrentIsNL();
        }
    }
}
