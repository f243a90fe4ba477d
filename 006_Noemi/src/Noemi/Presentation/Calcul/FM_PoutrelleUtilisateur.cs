/*
 * Shows the user's own beam types, taken from the GestionPoutrelle user library, in a read-only
 * grid and lets the user add, edit or remove them through FM_PoutrelleParam dialogs. After an add
 * or a removal the grid is rebound to a new List copied from the library's listPoutrelle, so the
 * grid does not bind the library's list itself. Edits act on the bound object directly, and
 * bt_Quitter writes the library back with ecrireBibPoutrelleUser.
 */
using Noemi.Metier.Calcul;
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace Noemi.Presentation.Calcul
{
    public partial class FM_PoutrelleUtilisateur : Form
    {
        protected System.Resources.ResourceManager maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
        private GestionPoutrelle gPoutrelle;

        // INITIALISATION

        public FM_PoutrelleUtilisateur(GestionPoutrelle gPoutrelle)
        {
            InitializeComponent();

            Noemi.Utilitaires.ToolBox.initSocieteForm(this);
            // These colours replace the header style set in the designer, so the grid's look
            // depends on the company setting.
            if (Constante.societe == "EE")
            {
                this.dgv_Pieces.BackgroundColor = System.Drawing.Color.AliceBlue;
                this.dgv_Pieces.ColumnHeadersDefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(220, 230, 250);
            }
            else
            {
                this.dgv_Pieces.BackgroundColor = System.Drawing.Color.FromArgb(255, 255, 230);
                this.dgv_Pieces.ColumnHeadersDefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(245, 245, 215);
            }
            this.gPoutrelle = gPoutrelle;
            // The grid gets a copy of the library's list, so changes to the library show only
            // after the next rebind.
            dgv_Pieces.DataSource = new List<TypePoutrelle>(this.gPoutrelle.bibPoutrelleUser.listPoutrelle.ToArray());
        }

        private void bt_AjouterPiece_Click(object sender, EventArgs e)
        {
            FM_PoutrelleParam fenCrBiblioPoutrelle = new FM_PoutrelleParam(gPoutrelle);
            TypePoutrelle TypePouteRef = new TypePoutrelle();
            fenCrBiblioPoutrelle.initPoutrelle(TypePouteRef, false);
            // The new TypePoutrelle is added to the library only when the dialog returns OK;
            // otherwise it is dropped.
            if (fenCrBiblioPoutrelle.ShowDialog() == DialogResult.OK)
            {
                gPoutrelle.addPoutrelleUser(TypePouteRef);
                dgv_Pieces.DataSource = new List<TypePoutrelle>(this.gPoutrelle.bibPoutrelleUser.listPoutrelle.ToArray());
            }
        }

        private void bt_Modif_Click(object sender, EventArgs e)
        {
            foreach (DataGridViewRow row in dgv_Pieces.SelectedRows)
            {
                // Each selected row opens its own dialog, one after another.
                modifPiece((TypePoutrelle)row.DataBoundItem);
            }
        }

        private void bt_Suppr_Click(object sender, EventArgs e)
        {
            if (MessageBox.Show(this.maRM.GetString("SupprimerPiece"), this.maRM.GetString("Suppression"),
                                MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                // All selected rows are removed from the library before a single rebind refreshes
                // the grid.
                foreach (DataGridViewRow row in dgv_Pieces.SelectedRows)
                {
                    TypePoutrelle typePoutre = (TypePoutrelle)row.DataBoundItem;
                    gPoutrelle.rmPoutrelleUser(typePoutre);
                }
                dgv_Pieces.DataSource = new List<TypePoutrelle>(this.gPoutrelle.bibPoutrelleUser.listPoutrelle.ToArray());
            }
        }

        private void dgv_Pieces_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            // Row index -1 is the header row, which has no bound item.
            if (e.RowIndex < 0)
                return;
            modifPiece((TypePoutrelle)dgv_Pieces.Rows[e.RowIndex].DataBoundItem);
        }

        private void modifPiece(TypePoutrelle poutrelle)
        {
            FM_PoutrelleParam fenCrBiblioPoutrelle = new FM_PoutrelleParam(gPoutrelle);
            fenCrBiblioPoutrelle.initPoutrelle(poutrelle, true);
            // On any result other than OK, Dimension is set back from the dialog's copy. On OK,
            // only a repaint is needed because the bound object is the one that was edited.
            if (fenCrBiblioPoutrelle.ShowDialog() != DialogResult.OK)
            {
                poutrelle.Dimension = fenCrBiblioPoutrelle.getDimensionCopie();
            }
            else
            {
                dgv_Pieces.Refresh();
            }
        }

        private void bt_Quitter_Click(object sender, EventArgs e)
        {
            // Enter and Escape also click this button, because it is both AcceptButton and
            // CancelButton.
            gPoutrelle.ecrireBibPoutrelleUser();
        }
    }
}
