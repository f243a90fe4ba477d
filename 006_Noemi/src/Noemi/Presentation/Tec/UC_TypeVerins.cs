/*
 * Wraps a drop-down list of Verin objects with a title and a picture that follows the selected
 * item, and re-raises selection changes as IdTypeVerinsChanged. initBindingSource must run before
 * the properties are used: it binds the combo box through bs, with id as the value, nom as the
 * display text and img bound to the picture's Image.
 */
using System;
using System.Collections.Generic;
using console = System.Diagnostics.Debug;

using System.Drawing;
using System.Windows.Forms;

using Noemi.Metier;

namespace Noemi.Presentation.Tec
{
    public partial class UC_TypeVerins : UserControl
    {
        #region Attributs
        #endregion Attributs

        #region Proprietes
        public string IdTypeVerin
        {
            // SelectedValue holds the selected Verin's id because ValueMember is set to id;
            // assigning an id selects the item that has it.
            get { return (String)(this.cbb_TypeVerins.SelectedValue); }
            set { this.cbb_TypeVerins.SelectedValue = value; }
        }

        public Verin TypeVerin
        {
            get { return (Verin)(this.cbb_TypeVerins.SelectedItem); }
        }

        public string Titre
        {
            get { return this.labelTitre.Text; }
            set { this.labelTitre.Text = value; }
        }
        #endregion Proprietes

        #region Constructeurs
        public UC_TypeVerins()
        {
            InitializeComponent();
            // The designer only declares bs, so it is created here before initBindingSource uses
            // it.
            bs = new BindingSource();
        }
        #endregion Constructeurs

        #region Methodes publiques

        public void enableCombobox()
        {
            this.cbb_TypeVerins.Enabled = true;
        }         
        public void disableCombobox()
        {
            this.cbb_TypeVerins.Enabled = false;
        }
        
        public void initBindingSource(List<Verin> lVerins)
        {
            bs.DataSource = lVerins;
            this.cbb_TypeVerins.DataSource = bs;
            this.cbb_TypeVerins.ValueMember = "id";
            this.cbb_TypeVerins.DisplayMember = "nom";
            this.pictureBoxVerin.DataBindings.Add("Image", bs, "img");
        }
        #endregion Methodes

        #region Evenements
        public event EventHandler IdTypeVerinsChanged;
        protected virtual void OnIdTypeVerinsChanged(EventArgs e)
        {
            if(IdTypeVerinsChanged != null)
                this.IdTypeVerinsChanged(this, e);
        }

        /// <summary>
        /// This also fires when the selection is changed from code, for example through IdTypeVerin
        /// or when the data source is assigned, which is why callers detach their handler around
        /// programmatic updates.
        /// </summary>
        private void cbb_TypeVerins_SelectedIndexChanged(object sender, EventArgs e)
        {
            this.OnIdTypeVerinsChanged(e);
        }

        #endregion Evenements

    }
}
