/*
 * Lets the user pick one Verin from a list in a combo box, with a picture box that follows the
 * selection. initBindingSource connects both to one BindingSource: the combo shows each item's
 * nom, exposes its id as the selected value, and the picture box shows its img. Each
 * selected-index change is passed on as IdTypeVerinsChanged.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Utilitaires;


namespace Noemi.Presentation.Tec
{
    public partial class UC_TypeVerins : UserControl
    {
        private BindingSource bs;

        public string IdTypeVerin
        {
            get { return (string)this.cbb_TypeVerins.SelectedValue; }
            // Setting an id selects the matching item. Because the picture shares the same
            // BindingSource, it moves with that item.
            set { this.cbb_TypeVerins.SelectedValue = value; }
        }

        public Verin TypeVerin
        {
            get { return (Verin)this.cbb_TypeVerins.SelectedItem; }
        }

        public string Titre
        {
            get { return this.labelTitre.Text; }
            set { this.labelTitre.Text = value; }
        }

        public UC_TypeVerins()
        {
            InitializeComponent();
            bs = new BindingSource();
        }

        public void enableCombobox() { this.cbb_TypeVerins.Enabled = true; }
        public void disableCombobox() { this.cbb_TypeVerins.Enabled = false; }

        public void initBindingSource(List<Verin> lVerins)
        {
            this.bs.DataSource = lVerins;
            this.cbb_TypeVerins.DataSource = bs;
            this.cbb_TypeVerins.ValueMember = "id";
            this.cbb_TypeVerins.DisplayMember = "nom";
            // The picture is bound to the same BindingSource as the combo, so its Image follows
            // the combo's current item rather than needing its own handler.
            this.pictureBoxVerin.DataBindings.Add("Image", bs, "img");
        }

        #region OnEvent

        public event EventHandler IdTypeVerinsChanged;
        protected virtual void OnIdTypeVerinsChanged(EventArgs e)
        {
            if (IdTypeVerinsChanged != null)
            {
                IdTypeVerinsChanged(this, e);
            }
        }

        private void cbb_TypeVerins_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The combo's own EventArgs are forwarded, with this control as sender.
            this.OnIdTypeVerinsChanged(e);
        }

        #endregion
    }
}
