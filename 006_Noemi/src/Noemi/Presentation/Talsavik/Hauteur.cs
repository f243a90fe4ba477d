/*
 * Modal dialog whose NumericUpDown steps by 0.1 with two decimals and is bounded by the given
 * heights. The caller reads hauteurChoisie after OK.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Noemi.Presentation.Talsavik
{
    /// <summary>
    /// Asks for a working height between the tower's minimum and maximum (in metres).
    /// </summary>
    public class Hauteur : Form
    {
        private Label lb_Hauteur;
        private NumericUpDown num_Hauteur;
        private Button bt_Ok;
        private Button bt_Annuler;

        public decimal hauteurChoisie { get { return num_Hauteur.Value; } }

        public Hauteur(decimal hauteurMin, decimal hauteurMax)
        {
            InitializeComponent();
            Utilitaires.ToolBox.initSocieteForm(this);
            num_Hauteur.Minimum = hauteurMin;
            num_Hauteur.Maximum = hauteurMax;
            // Value is set after both bounds so that it falls inside them, starting at the
            // minimum.
            num_Hauteur.Value = hauteurMin;
            lb_Hauteur.Text = "Hauteur (" + hauteurMin.ToString("0.00") + " - " + hauteurMax.ToString("0.00") + " m) :";
        }

        private void InitializeComponent()
        {
            this.lb_Hauteur = new Label();
            this.num_Hauteur = new NumericUpDown();
            this.bt_Ok = new Button();
            this.bt_Annuler = new Button();
            ((System.ComponentModel.ISupportInitialize)(this.num_Hauteur)).BeginInit();
            this.SuspendLayout();
            this.lb_Hauteur.AutoSize = true;
            this.lb_Hauteur.Location = new Point(12, 16);
            this.lb_Hauteur.Name = "lb_Hauteur";
            this.num_Hauteur.DecimalPlaces = 2;
            this.num_Hauteur.Increment = 0.1M;
            this.num_Hauteur.Location = new Point(200, 14);
            this.num_Hauteur.Name = "num_Hauteur";
            this.num_Hauteur.Size = new Size(80, 20);
            this.num_Hauteur.TabIndex = 0;
            this.bt_Ok.DialogResult = DialogResult.OK;
            this.bt_Ok.Location = new Point(124, 48);
            this.bt_Ok.Name = "bt_Ok";
            this.bt_Ok.Size = new Size(75, 23);
            this.bt_Ok.TabIndex = 1;
            this.bt_Ok.Text = "OK";
            this.bt_Annuler.DialogResult = DialogResult.Cancel;
            this.bt_Annuler.Location = new Point(205, 48);
            this.bt_Annuler.Name = "bt_Annuler";
            this.bt_Annuler.Size = new Size(75, 23);
            this.bt_Annuler.TabIndex = 2;
            this.bt_Annuler.Text = "Annuler";
            this.AcceptButton = this.bt_Ok;
            this.CancelButton = this.bt_Annuler;
            this.ClientSize = new Size(292, 83);
            this.Controls.Add(this.lb_Hauteur);
            this.Controls.Add(this.num_Hauteur);
            this.Controls.Add(this.bt_Ok);
            this.Controls.Add(this.bt_Annuler);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "Hauteur";
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Hauteur";
            ((System.ComponentModel.ISupportInitialize)(this.num_Hauteur)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
