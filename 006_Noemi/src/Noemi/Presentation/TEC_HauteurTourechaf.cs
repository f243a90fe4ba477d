/*
 * Reads a deck height and tests each frame-level count, from 1 to the maximum, against the
 * TEC_TableauHauteur.HauteurMini/HauteurMaxi range for the fork index. The dialog closes with the
 * single matching count, or, when two counts match, with the one picked in TEC_ChoixHauteur.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using Noemi.Utilitaires;

namespace Noemi.Presentation
{
    /// <summary>
    /// Asks for a deck height and finds the number of frame levels that reaches it for the fork
    /// type; when two level counts reach it, TEC_ChoixHauteur lets the user pick one (Modifier
    /// returns to the input).
    /// </summary>
    public class TEC_HauteurTourechaf : Form
    {
        private Label lb_Hauteur;
        private TextBox tb_Hauteur;
        private Button bt_Ok;
        private Button bt_Annuler;
        private int indexFourche;
        /// <summary>
        /// Chosen level count. It stays 0 until a height is accepted, so SelectedIndex returns -1
        /// before then.
        /// </summary>
        private int nbNiveauCadre;

        public TEC_HauteurTourechaf(int indexFourche)
        {
            InitializeComponent();
            ToolBox.initSocieteForm(this);
            this.indexFourche = indexFourche;
        }

        /// <summary>
        /// Index of the chosen level count in the tower form's list (level count - 1).
        /// </summary>
        public int SelectedIndex()
        {
            return nbNiveauCadre - 1;
        }

        private void bt_Ok_Click(object sender, EventArgs e)
        {
            string separateur = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
            float hauteur;
            // Both '.' and ',' become the culture's decimal separator, so either can be typed.
            // Unreadable text leaves the dialog open with no message.
            if (!float.TryParse(tb_Hauteur.Text.Replace(".", separateur).Replace(",", separateur), out hauteur))
                return;

            // 20 levels when ToolBox.isELMERODomain() is true, otherwise 10.
            int nbNiveauMax = ToolBox.isELMERODomain() ? 20 : 10;
            List<int> choix = new List<int>();
            for (int nb = 1; nb <= nbNiveauMax; nb++)
            {
                // Neighbouring ranges overlap, so at most two consecutive counts match. With fork
                // 0, 3.40 m fits 2 levels (2.39–3.46) and 3 levels (3.39–4.46), while 2.00 m fits
                // only 1 level (1.82–2.46).
                if (TEC_TableauHauteur.HauteurMini(nb, indexFourche) <= hauteur && hauteur <= TEC_TableauHauteur.HauteurMaxi(nb, indexFourche))
                    choix.Add(nb);
            }
            if (choix.Count == 0)
            {
                // Shows the whole reachable range, e.g. 1.82 m - 11.46 m for fork 0 with 10
                // levels.
                MessageBox.Show(TEC_TableauHauteur.HauteurMini(1, indexFourche).ToString("0.00") + " m - " + TEC_TableauHauteur.HauteurMaxi(nbNiveauMax, indexFourche).ToString("0.00") + " m", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            if (choix.Count == 1)
            {
                nbNiveauCadre = choix[0];
                DialogResult = DialogResult.OK;
                return;
            }
            TEC_ChoixHauteur choixHauteur = new TEC_ChoixHauteur(choix[0], choix[1], indexFourche);
            DialogResult resultat = choixHauteur.ShowDialog();
            // Any result other than OK or Cancel leaves this dialog open for another height.
            if (resultat == DialogResult.OK)
            {
                nbNiveauCadre = choixHauteur.nbNiveauCadre;
                DialogResult = DialogResult.OK;
            }
            else if (resultat == DialogResult.Cancel)
            {
                DialogResult = DialogResult.Cancel;
            }
        }

        private void InitializeComponent()
        {
            this.lb_Hauteur = new Label();
            this.tb_Hauteur = new TextBox();
            this.bt_Ok = new Button();
            this.bt_Annuler = new Button();
            this.SuspendLayout();
            this.lb_Hauteur.AutoSize = true;
            this.lb_Hauteur.Location = new Point(12, 16);
            this.lb_Hauteur.Name = "lb_Hauteur";
            this.lb_Hauteur.Text = "Hauteur de plancher (m) :";
            this.tb_Hauteur.Location = new Point(170, 13);
            this.tb_Hauteur.Name = "tb_Hauteur";
            this.tb_Hauteur.Size = new Size(80, 20);
            this.tb_Hauteur.TabIndex = 0;
            this.bt_Ok.Location = new Point(94, 48);
            this.bt_Ok.Name = "bt_Ok";
            this.bt_Ok.Size = new Size(75, 23);
            this.bt_Ok.TabIndex = 1;
            this.bt_Ok.Text = "OK";
            this.bt_Ok.Click += new EventHandler(this.bt_Ok_Click);
            this.bt_Annuler.DialogResult = DialogResult.Cancel;
            this.bt_Annuler.Location = new Point(175, 48);
            this.bt_Annuler.Name = "bt_Annuler";
            this.bt_Annuler.Size = new Size(75, 23);
            this.bt_Annuler.TabIndex = 2;
            this.bt_Annuler.Text = "Annuler";
            this.AcceptButton = this.bt_Ok;
            this.CancelButton = this.bt_Annuler;
            this.ClientSize = new Size(262, 83);
            this.Controls.Add(this.lb_Hauteur);
            this.Controls.Add(this.tb_Hauteur);
            this.Controls.Add(this.bt_Ok);
            this.Controls.Add(this.bt_Annuler);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "TEC_HauteurTourechaf";
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Hauteur";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
