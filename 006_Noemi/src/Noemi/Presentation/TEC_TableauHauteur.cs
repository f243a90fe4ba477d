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
            ((System.ComponentModel.ISupportInitialize)(this.dgv_Hauteurs)).BeginInit();
            this.SuspendLayout();
            this.dgv_Hauteurs.AllowUserToAddRows = false;
            this.dgv_Hauteurs.AllowUserToDeleteRows = false;
            this.dgv_Hauteurs.ReadOnly = true;
            this.dgv_Hauteurs.RowHeadersVisible = false;
            this.dgv_Hauteurs.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            this.dgv_Hauteurs.MultiSelect = false;
            this.dgv_Hauteurs.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            this.dgv_Hauteurs.Columns.Add("ColumnNiveaux", "Niveaux de cadres");
            this.dgv_Hauteurs.Columns.Add("ColumnMini", "Hauteur mini");
            this.dgv_Hauteurs.Columns.Add("ColumnMaxi", "Hauteur maxi");
            this.dgv_Hauteurs.Location = new Point(12, 12);
            this.dgv_Hauteurs.Name = "dgv_Hauteurs";
            this.dgv_Hauteurs.Size = new Size(330, 300);
            this.dgv_Hauteurs.TabIndex = 0;
            this.dgv_Hauteurs.CellDoubleClick += new DataGridViewCellEventHandler(this.dgv_Hauteurs_CellDoubleClick);
            this.bt_Ok.Location = new Point(186, 322);
            this.bt_Ok.Name = "bt_Ok";
            this.bt_Ok.Size = new Size(75, 23);
            this.bt_Ok.TabIndex = 1;
            this.bt_Ok.Text = "OK";
            this.bt_Ok.Click += new EventHandler(this.bt_Ok_Click);
            this.bt_Annuler.DialogResult = DialogResult.Cancel;
            this.bt_Annuler.Location = new Point(267, 322);
            this.bt_Annuler.Name = "bt_Annuler";
            this.bt_Annuler.Size = new Size(75, 23);
            this.bt_Annuler.TabIndex = 2;
            this.bt_Annuler.Text = "Annuler";
            this.AcceptButton = this.bt_Ok;
            this.CancelButton = this.bt_Annuler;
            this.ClientSize = new Size(354, 357);
            this.Controls.Add(this.dgv_Hauteurs);
            this.Controls.Add(this.bt_Ok);
            this.Controls.Add(this.bt_Annuler);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "TEC_TableauHauteur";
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Tableau des hauteurs";
            ((System.ComponentModel.ISupportInitialize)(this.dgv_Hauteurs)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
