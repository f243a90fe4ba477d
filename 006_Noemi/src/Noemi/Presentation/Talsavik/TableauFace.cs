/*
 * Lists one grid row per tabFace entry, so a row index is also the array index. OK, or a
 * double-click on a row, stores that index in idFace and closes, unless the entry is null.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Noemi.Presentation.Talsavik
{
    /// <summary>
    /// Faces available for the chosen number of modules, with their height range; a face with no
    /// range (null entry) cannot be chosen. The chosen face gives idFace.
    /// </summary>
    public class TableauFace : Form
    {
        private DataGridView dgv_Faces;
        private Button bt_Ok;
        private Button bt_Annuler;
        private Tuple<string, decimal, decimal>[] tabFace;

        public int idFace { get; private set; }

        public TableauFace(Tuple<string, decimal, decimal>[] tabFace)
        {
            InitializeComponent();
            Utilitaires.ToolBox.initSocieteForm(this);
            this.tabFace = tabFace;
            for (int i = 0; i < tabFace.Length; i++)
            {
                if (tabFace[i] == null)
                {
                    // A null entry still gets a blank grey row, which keeps row and array indices
                    // aligned.
                    dgv_Faces.Rows.Add("", "", "");
                    dgv_Faces.Rows[i].DefaultCellStyle.BackColor = Color.LightGray;
                }
                else
                {
                    dgv_Faces.Rows.Add(tabFace[i].Item1, tabFace[i].Item2.ToString("0.00"), tabFace[i].Item3.ToString("0.00"));
                }
            }
        }

        private void bt_Ok_Click(object sender, EventArgs e)
        {
            // With no current row, or a null face, the click does nothing and the dialog stays
            // open.
            if (dgv_Faces.CurrentRow == null || tabFace[dgv_Faces.CurrentRow.Index] == null)
                return;
            idFace = dgv_Faces.CurrentRow.Index;
            DialogResult = DialogResult.OK;
        }

        private void dgv_Faces_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            // Double-clicks on the header have row index -1 and are ignored.
            if (e.RowIndex >= 0)
                bt_Ok_Click(sender, e);
        }

        private void InitializeComponent()
        {
            this.dgv_Faces = new DataGridView();
            this.bt_Ok = new Button();
            this.bt_Annuler = new Button();
            TEC_TableauHauteur.DisposerTableau(this, dgv_Faces, bt_Ok, bt_Annuler, 200, "Tableau des faces", "Face", "Hauteur min (m)", "Hauteur max (m)");
            this.dgv_Faces.CellDoubleClick += new DataGridViewCellEventHandler(this.dgv_Faces_CellDoubleClick);
            this.bt_Ok.Click += new EventHandler(this.bt_Ok_Click);
        }
    }
}
