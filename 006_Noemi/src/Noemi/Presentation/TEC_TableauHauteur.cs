using System;
using System.Drawing;
using System.Windows.Forms;
using Noemi.Utilitaires;

namespace Noemi.Presentation
{
    /// <summary>
    /// Height table of the single tower for a fork type: for each number of frame levels, the
    /// minimum and maximum deck height (same dimensions as TEC_ChoixHauteur and the tower form).
    /// The chosen row gives nbNiveauCadre (from 1).
    /// </summary>
    public class TEC_TableauHauteur : Form
    {
        private DataGridView dgv_Hauteurs;
        private Button bt_Ok;
        private Button bt_Annuler;

        public int nbNiveauCadre { get; private set; }

        public TEC_TableauHauteur(int indexFourche)
        {
            InitializeComponent();
            ToolBox.initSocieteForm(this);
            int nbNiveauMax = ToolBox.isELMERODomain() ? 20 : 10;
            for (int nb = 1; nb <= nbNiveauMax; nb++)
            {
                dgv_Hauteurs.Rows.Add(nb.ToString(), HauteurMini(nb, indexFourche).ToString("0.00") + " m", HauteurMaxi(nb, indexFourche).ToString("0.00") + " m");
            }
        }

        /// <summary>
        /// Lowest deck height for nb frame levels: the fork alone for one level.
        /// </summary>
        internal static float HauteurMini(int nb, int indexFourche)
        {
            if (nb <= 1)
                return indexFourche == 1 ? 1.816f : 1.82f;
            return nb + (indexFourche == 0 ? 0.39f : indexFourche == 1 ? 0.341f : 0.37f);
        }

        /// <summary>
        /// Highest deck height for nb frame levels.
        /// </summary>
        internal static float HauteurMaxi(int nb, int indexFourche)
        {
            return nb + (indexFourche == 1 ? 1.441f : 1.46f);
        }

        private void bt_Ok_Click(object sender, EventArgs e)
        {
            if (dgv_Hauteurs.CurrentRow == null)
                return;
            nbNiveauCadre = dgv_Hauteurs.CurrentRow.Index + 1;
            DialogResult = DialogResult.OK;
        }

        private void dgv_Hauteurs_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex >= 0)
                bt_Ok_Click(sender, e);
        }

        private void InitializeComponent()
        {
            this.dgv_Hauteurs = new DataGridView();
            this.bt_Ok = new Button();
            this.bt_Annuler = new Button();
            DisposerTableau(this, dgv_Hauteurs, bt_Ok, bt_Annuler, 300, "Tableau des hauteurs", "Niveaux de cadres", "Hauteur mini", "Hauteur maxi");
            this.dgv_Hauteurs.CellDoubleClick += new DataGridViewCellEventHandler(this.dgv_Hauteurs_CellDoubleClick);
            this.bt_Ok.Click += new EventHandler(this.bt_Ok_Click);
        }

        /// <summary>
        /// Lays out a pick table (this one and the Talsavik height and face tables): a read-only grid of
        /// whole rows with the given column titles, above OK and Annuler.
        /// </summary>
        internal static void DisposerTableau(Form form, DataGridView grille, Button ok, Button annuler, int hauteurGrille, string titre, params string[] colonnes)
        {
            ((System.ComponentModel.ISupportInitialize)(grille)).BeginInit();
            form.SuspendLayout();
            grille.AllowUserToAddRows = false;
            grille.AllowUserToDeleteRows = false;
            grille.ReadOnly = true;
            grille.RowHeadersVisible = false;
            grille.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            grille.MultiSelect = false;
            grille.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            for (int i = 0; i < colonnes.Length; i++)
                grille.Columns.Add("Column" + i, colonnes[i]);
            grille.Location = new Point(12, 12);
            grille.Size = new Size(330, hauteurGrille);
            grille.TabIndex = 0;
            ok.Location = new Point(186, hauteurGrille + 22);
            ok.Size = new Size(75, 23);
            ok.TabIndex = 1;
            ok.Text = "OK";
            annuler.DialogResult = DialogResult.Cancel;
            annuler.Location = new Point(267, hauteurGrille + 22);
            annuler.Size = new Size(75, 23);
            annuler.TabIndex = 2;
            annuler.Text = "Annuler";
            form.AcceptButton = ok;
            form.CancelButton = annuler;
            form.ClientSize = new Size(354, hauteurGrille + 57);
            form.Controls.Add(grille);
            form.Controls.Add(ok);
            form.Controls.Add(annuler);
            form.FormBorderStyle = FormBorderStyle.FixedDialog;
            form.MaximizeBox = false;
            form.MinimizeBox = false;
            form.Name = form.GetType().Name;
            form.StartPosition = FormStartPosition.CenterParent;
            form.Text = titre;
            ((System.ComponentModel.ISupportInitialize)(grille)).EndInit();
            form.ResumeLayout(false);
        }
    }
}
