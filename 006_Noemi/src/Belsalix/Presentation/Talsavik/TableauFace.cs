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
            if (dgv_Faces.CurrentRow == null || tabFace[dgv_Faces.CurrentRow.Index] == null)
                return;
            idFace = dgv_Faces.CurrentRow.Index;
            DialogResult = DialogResult.OK;
        }

        private void dgv_Faces_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex >= 0)
                bt_Ok_Click(sender, e);
        }

        private void InitializeComponent()
        {
            this.dgv_Faces = new DataGridView();
            this.bt_Ok = new Button();
            this.bt_Annuler = new Button();
            ((System.ComponentModel.ISupportInitialize)(this.dgv_Faces)).BeginInit();
            this.SuspendLayout();
            this.dgv_Faces.AllowUserToAddRows = false;
            this.dgv_Faces.AllowUserToDeleteRows = false;
            this.dgv_Faces.ReadOnly = true;
            this.dgv_Faces.RowHeadersVisible = false;
            this.dgv_Faces.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            this.dgv_Faces.MultiSelect = false;
            this.dgv_Faces.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            this.dgv_Faces.Columns.Add("ColumnFace", "Face");
            this.dgv_Faces.Columns.Add("ColumnMin", "Hauteur min (m)");
            this.dgv_Faces.Columns.Add("ColumnMax", "Hauteur max (m)");
            this.dgv_Faces.Location = new Point(12, 12);
            this.dgv_Faces.Name = "dgv_Faces";
            this.dgv_Faces.Size = new Size(330, 200);
            this.dgv_Faces.TabIndex = 0;
            this.dgv_Faces.CellDoubleClick += new DataGridViewCellEventHandler(this.dgv_Faces_CellDoubleClick);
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
            this.Controls.Add(this.dgv_Faces);
            this.Controls.Add(this.bt_Ok);
            this.Controls.Add(this.bt_Annuler);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "TableauFace";
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Tableau des faces";
            ((System.ComponentModel.ISupportInitialize)(this.dgv_Faces)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
