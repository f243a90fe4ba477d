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
            idNbModules = dgv_Hauteurs.CurrentRow.Index;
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
            this.dgv_Hauteurs.Columns.Add("ColumnModules", "Modules");
            this.dgv_Hauteurs.Columns.Add("ColumnMin", "Hauteur min (m)");
            this.dgv_Hauteurs.Columns.Add("ColumnMax", "Hauteur max (m)");
            this.dgv_Hauteurs.Location = new Point(12, 12);
            this.dgv_Hauteurs.Name = "dgv_Hauteurs";
            this.dgv_Hauteurs.Size = new Size(330, 200);
            this.dgv_Hauteurs.TabIndex = 0;
            this.dgv_Hauteurs.CellDoubleClick += new DataGridViewCellEventHandler(this.dgv_Hauteurs_CellDoubleClick);
            this.bt_Ok.Location = new Point(186, 222);
            this.bt_Ok.Name = "bt_Ok";
            this.bt_Ok.Size = new Size(75, 23);
            this.bt_Ok.TabIndex = 1;
            this.bt_Ok.Text = "OK";
            this.bt_Ok.Click += new EventHandler(this.bt_Ok_Click);
            this.bt_Annuler.DialogResult = DialogResult.Cancel;
            this.bt_Annuler.Location = new Point(267, 222);
            this.bt_Annuler.Name = "bt_Annuler";
            this.bt_Annuler.Size = new Size(75, 23);
            this.bt_Annuler.TabIndex = 2;
            this.bt_Annuler.Text = "Annuler";
            this.AcceptButton = this.bt_Ok;
            this.CancelButton = this.bt_Annuler;
            this.ClientSize = new Size(354, 257);
            this.Controls.Add(this.dgv_Hauteurs);
            this.Controls.Add(this.bt_Ok);
            this.Controls.Add(this.bt_Annuler);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "TableauHauteur";
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Tableau des hauteurs";
            ((System.ComponentModel.ISupportInitialize)(this.dgv_Hauteurs)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
