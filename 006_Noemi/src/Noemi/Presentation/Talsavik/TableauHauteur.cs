/*
 * Shows one row per tabHauteur entry, numbered from 1, with its minimum and maximum heights. OK,
 * or a double-click on a row, stores the row index and closes.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Noemi.Presentation.Talsavik
{
    /// <summary>
    /// Height table of the tower: one row per number of modules with its minimum and maximum
    /// working height; the chosen row gives idNbModules.
    /// </summary>
    public class TableauHauteur : Form
    {
        private DataGridView dgv_Hauteurs;
        private Button bt_Ok;
        private Button bt_Annuler;

        public int idNbModules { get; private set; }

        public TableauHauteur(Tuple<decimal, decimal>[] tabHauteur)
        {
            InitializeComponent();
            Utilitaires.ToolBox.initSocieteForm(this);
            for (int i = 0; i < tabHauteur.Length; i++)
            {
                dgv_Hauteurs.Rows.Add((i + 1).ToString(), tabHauteur[i].Item1.ToString("0.00"), tabHauteur[i].Item2.ToString("0.00"));
            }
        }

        private void bt_Ok_Click(object sender, EventArgs e)
        {
            if (dgv_Hauteurs.CurrentRow == null)
                return;
            // idNbModules is zero-based: the row labelled 1 gives 0, so it indexes tabHauteur
            // directly.
            idNbModules = dgv_Hauteurs.CurrentRow.Index;
            DialogResult = DialogResult.OK;
        }

        private void dgv_Hauteurs_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            // Double-clicks on the header row (index -1) are ignored.
            if (e.RowIndex >= 0)
                bt_Ok_Click(sender, e);
        }

        private void InitializeComponent()
        {
            this.dgv_Hauteurs = new DataGridView();
            this.bt_Ok = new Button();
            this.bt_Annuler = new Button();
            TEC_TableauHauteur.DisposerTableau(this, dgv_Hauteurs, bt_Ok, bt_Annuler, 200, "Tableau des hauteurs", "Modules", "Hauteur min (m)", "Hauteur max (m)");
            this.dgv_Hauteurs.CellDoubleClick += new DataGridViewCellEventHandler(this.dgv_Hauteurs_CellDoubleClick);
            this.bt_Ok.Click += new EventHandler(this.bt_Ok_Click);
        }
    }
}
