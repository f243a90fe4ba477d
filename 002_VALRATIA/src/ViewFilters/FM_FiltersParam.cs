using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace VALRATIA.ViewFilters
{
    /// <summary>
    /// Edits the list of NOEMI view filters: a name, the code (the NOEMI parameter value the
    /// filter picks out) and a colour each. l_fv is changed in place when the dialog is closed
    /// with OK.
    /// </summary>
    public class FM_FiltersParam : Form
    {
        public List<FilterParam> l_fv;

        private readonly DataGridView dgv_filtres;

        public FM_FiltersParam()
        {
            Text = "Filtres NOEMI";
            ClientSize = new Size(460, 300);
            StartPosition = FormStartPosition.CenterScreen;

            dgv_filtres = new DataGridView
            {
                Name = "dgv_filtres",
                Location = new Point(12, 12),
                Size = new Size(436, 240),
                AllowUserToAddRows = true,
                AllowUserToDeleteRows = true,
                RowHeadersWidth = 24
            };
            dgv_filtres.Columns.Add(new DataGridViewTextBoxColumn { Name = "nom", HeaderText = "Nom", Width = 170 });
            dgv_filtres.Columns.Add(new DataGridViewTextBoxColumn { Name = "code", HeaderText = "Code", Width = 150 });
            dgv_filtres.Columns.Add(new DataGridViewButtonColumn { Name = "couleur", HeaderText = "Couleur", Width = 80 });
            dgv_filtres.CellContentClick += ChoisirCouleur;

            Button ok = new Button { Name = "bt_ok", Text = "OK", Location = new Point(292, 265) };
            Button cancel = new Button { Name = "bt_annuler", Text = "Annuler", Location = new Point(373, 265), DialogResult = DialogResult.Cancel };
            ok.Click += (s, e) => { Valider(); DialogResult = DialogResult.OK; };
            Controls.Add(dgv_filtres);
            Controls.Add(ok);
            Controls.Add(cancel);
            CancelButton = cancel;
            Load += (s, e) => Remplir();
        }

        private void Remplir()
        {
            dgv_filtres.Rows.Clear();
            foreach (FilterParam fp in (l_fv ?? new List<FilterParam>()).OrderBy(f => f.ordre))
            {
                int i = dgv_filtres.Rows.Add(fp.nom, fp.code, "");
                SetCouleur(dgv_filtres.Rows[i], fp.color);
            }
        }

        private static void SetCouleur(DataGridViewRow row, Autodesk.Revit.DB.Color color)
        {
            row.Cells["couleur"].Tag = color;
            if (color != null && color.IsValid)
            {
                row.Cells["couleur"].Style.BackColor = System.Drawing.Color.FromArgb(color.Red, color.Green, color.Blue);
            }
        }

        private void ChoisirCouleur(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex < 0 || dgv_filtres.Columns[e.ColumnIndex].Name != "couleur") return;
            using (ColorDialog dlg = new ColorDialog())
            {
                if (dlg.ShowDialog(this) == DialogResult.OK)
                {
                    SetCouleur(dgv_filtres.Rows[e.RowIndex], new Autodesk.Revit.DB.Color(dlg.Color.R, dlg.Color.G, dlg.Color.B));
                }
            }
        }

        /// <summary>
        /// The rows with a name become the list, in their order; a row with no colour gets black.
        /// ViewFilters reads back only the filters named "NOEMI_...", so a name gets that prefix.
        /// </summary>
        private void Valider()
        {
            dgv_filtres.EndEdit();
            l_fv.Clear();
            int ordre = 0;
            foreach (DataGridViewRow row in dgv_filtres.Rows)
            {
                string nom = row.Cells["nom"].Value as string;
                if (row.IsNewRow || string.IsNullOrWhiteSpace(nom)) continue;
                if (!nom.StartsWith("NOEMI_")) nom = "NOEMI_" + nom;
                l_fv.Add(new FilterParam
                {
                    nom = nom,
                    code = row.Cells["code"].Value as string ?? "",
                    ordre = ordre++,
                    color = row.Cells["couleur"].Tag as Autodesk.Revit.DB.Color ?? new Autodesk.Revit.DB.Color(0, 0, 0)
                });
            }
        }
    }
}
