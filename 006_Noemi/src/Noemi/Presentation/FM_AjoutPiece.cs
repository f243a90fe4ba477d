/*
 * Modal dialog that collects a part's reference, designation and weight through properties the
 * caller sets before showing it and reads afterwards. The constructor flag locks the reference box
 * for edits. OK keeps the dialog open until both texts are filled. Poids is parsed again on every
 * read and gives 0 when the box is empty or unreadable.
 */
using System;
using System.Text;
using System.Windows.Forms;
using System.Data;
using Noemi.Utilitaires;

namespace Noemi.Presentation
{
    /// <summary>
    /// Pairs a value of any type with its display label; both can be replaced after construction.
    /// </summary>
    public class ComboBoxItem<T>
    {
        private T _valeur;
        private string _libelle;

        public T Valeur
        {
            get { return _valeur; }
            set { _valeur = value; }
        }

        public string Libelle
        {
            get { return _libelle; }
            set { _libelle = value; }
        }

        public ComboBoxItem(T valeur, string libelle)
        {
            this._valeur = valeur;
            this._libelle = libelle;
        }


    }

    public partial class FM_AjoutPiece : Form
    {
        /// <summary>
        /// Supplies the localised caption and message texts for the OK checks and for the weight
        /// parse error.
        /// </summary>
        protected System.Resources.ResourceManager maRM;

        /// <summary>
        /// initSocieteForm is handed the form only after InitializeComponent, so the controls
        /// already exist when it runs.
        /// </summary>
        public FM_AjoutPiece(bool isModif)
        {
            maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            InitializeComponent();
            ToolBox.initSocieteForm(this);
            textBoxRef.Enabled = !isModif;
        }

        public string Ref
        {
            get { return textBoxRef.Text; }
            set { textBoxRef.Text = value; }
        }

        public string Designation
        {
            get { return textBoxDesignation.Text; }
            set { textBoxDesignation.Text = value; }
        }

        public decimal Poids
        {
            get { return getPoids(); }
            // Written with the current culture; getPoids reads it back after turning '.' and ',' into the culture's decimal separator.
            set { textBoxPoids.Text = value.ToString(); }
        }

        /// <summary>
        /// bt_Ok has no DialogResult of its own, so returning early keeps the dialog open; Enter
        /// also lands here because bt_Ok is the AcceptButton. A reference made only of spaces
        /// passes this check.
        /// </summary>
        private void bt_Ok_Click(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(Ref))
            {
                MessageBox.Show(maRM.GetString("InfoAddPieceRef"), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            if (string.IsNullOrEmpty(Designation))
            {
                MessageBox.Show(maRM.GetString("InfoAddPieceDes"), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            this.DialogResult = DialogResult.OK;
        }

        /// <summary>
        /// Limits which characters can be typed but not their count or order, so "1.2.3" can still
        /// be entered and later makes getPoids fail.
        /// </summary>
        private void textBoxPoids_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (!char.IsNumber(e.KeyChar) && e.KeyChar != ',' && e.KeyChar != '.' && e.KeyChar != '\b')
                e.Handled = true;
        }

        /// <summary>
        /// Example under a culture using ',': "2.5" becomes "2,5" and parses to 2.5m. Any failure
        /// shows and records an error and returns 0, so the caller cannot tell bad input from a
        /// real zero.
        /// </summary>
        private decimal getPoids()
        {
            try
            {
                if (string.IsNullOrEmpty(textBoxPoids.Text))
                    return 0m;
                // '.' and ',' become the current culture's decimal separator, then the text is parsed with that culture.
                string sep = System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator;
                return Convert.ToDecimal(textBoxPoids.Text.Replace(".", sep).Replace(",", sep));
            }
            catch (Exception ex)
            {
                NoemiError erreur = new NoemiError(maRM.GetString("Erreur"), "\nNoemi.FM_AjoutPiece.getPoids()", ex.Message);
                erreur.ShowError();
                erreur.PushError();
                return 0m;
            }
        }
    }
}
