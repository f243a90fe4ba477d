/*
 * Edits a beam type and its list of sizes. initPoutrelle hands the type to the embedded parameter
 * control, can keep a copy of it as it was, and binds the grid to the type's own size list. Adding
 * or deleting a size changes that list at once, and the grid is then rebound. Valider only
 * requires at least one size and asks the control to save the other fields. The library from
 * GestionPoutrelle is read to keep references unique across all types.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Resources;
using System.Text;
using System.Windows.Forms;
using Noemi.Metier.Calcul;

namespace Noemi.Presentation.Calcul
{
    public partial class FM_PoutrelleParam : Form
    {
        #region Attributs

        /// <summary>
        /// Used here only to reach every beam type for the reference uniqueness check.
        /// </summary>
        GestionPoutrelle gPoutrelle;
        private Noemi.Metier.Calcul.TypePoutrelle poutrelle;
        /// <summary>
        /// Set only when initPoutrelle is called with creerCopie true; otherwise getDimensionCopie
        /// dereferences null and throws.
        /// </summary>
        private Noemi.Metier.Calcul.TypePoutrelle poutrelleCopie;
        protected ResourceManager maRM;

        #endregion

        #region Constructeur
        
        public FM_PoutrelleParam(Noemi.Metier.Calcul.GestionPoutrelle _gPoutrelle)
        {
            this.maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            InitializeComponent();
            this.dataGridViewDimensions.ReadOnly = true;
            gPoutrelle = _gPoutrelle;
            Noemi.Utilitaires.ToolBox.initSocieteForm(this);
            //On enleve les boutons (up/down) sur le champ numerique
            this.numericUpDownDimension.Controls[0].Visible = false;
        }

        #endregion

        #region Methode
        
        public void initPoutrelle(Noemi.Metier.Calcul.TypePoutrelle poutrelle,bool creerCopie)
        {
            this.poutrelle = poutrelle;
            uC_Poutrelle_Param1.initPoutrelle(poutrelle);
            // The copy is taken before this form changes any size, so it keeps the sizes as they
            // were on entry.
            if (creerCopie)
                this.poutrelleCopie = this.poutrelle.copier();
            initDataGridView();
        }
        
        #endregion

        #region Controles

        private void bt_Valider_Click(object sender, EventArgs e)
        {
            // Additions and deletions are already in the type's list, so this only checks that the
            // list is not empty.
            if (this.dataGridViewDimensions.RowCount == 0)
            {
                MessageBox.Show(maRM.GetString("AjouterDimensionPoutrelle"), maRM.GetString("DimensionPoutrelleManquante"), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return;
            }
            try
            {
                // A FormatException or OverflowException from the control keeps the dialog open
                // and shows its message, while sizes already added stay in the list.
                uC_Poutrelle_Param1.savePoutrelle();
                this.DialogResult = System.Windows.Forms.DialogResult.OK;
            }
            catch (FormatException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (OverflowException ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        private void bt_Annuler_Click(object sender, EventArgs e)
        {
            this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
        }

        #endregion

        #region Getteur

        public TypePoutrelle getPoutrelleCopie()
        {
            return this.poutrelleCopie;
        }

        public List<DimensionPoutrelle> getDimensionCopie()
        {
            return this.poutrelleCopie.Dimension;
        }

        public void initDataGridView()
        {
            // A missing list is replaced with an empty one so the grid can bind and the duplicate
            // checks can loop over it.
            if (this.poutrelle.Dimension==null)
                this.poutrelle.Dimension = new List<DimensionPoutrelle>();
            this.dataGridViewDimensions.DataSource = this.poutrelle.Dimension;
            // The column must exist on the bound type, otherwise the name lookup yields null and
            // this line throws.
            this.dataGridViewDimensions.Columns["NomBloc"].Visible = false;
        }

        #endregion

        #region Fonction

        /// <summary>
        /// retourne la valeur vrai, quand un utilisateur se sert d'une taille déjà existante.
        /// </summary>
        /// <returns></returns>
        private bool tailleExistanteUser()
        {
            double dimension = (double)this.numericUpDownDimension.Value;
            foreach (DimensionPoutrelle dp in poutrelle.Dimension)
            {
                // Exact comparison of the value converted to double, within this type only, so
                // another type may use the same size.
                if (dimension == dp.Dimension)
                    return true;
            }
            return false;

        }
        /// <summary>
        /// retourne una valeur vrai, quand un utilisateur se sert d'une reference déjà existante.
        /// </summary>
        /// <returns></returns>
        private bool referenceExistante()
        {
            String reference = this.textBoxReference.Text;
            foreach (DimensionPoutrelle dp in poutrelle.Dimension)
            {
                // Plain, case-sensitive string match without trimming, so " A1" and "A1" count as
                // different references.
                if (reference == dp.Reference)
                    return true;
            }
            // The loop variable hides the field of the same name, and the search covers every type
            // in the library.
            foreach (TypePoutrelle poutrelle in gPoutrelle.bibPoutrelleAll.listPoutrelle)
            {
                foreach (DimensionPoutrelle dp in poutrelle.Dimension)
                {
                    if (dp.Reference == reference)
                        return true;
                }
            }
            return false;

        }
        #endregion

        private void bt_Ajouter_Click(object sender, EventArgs e)
        {
            decimal dimension = this.numericUpDownDimension.Value;
            // The checks run in this order, and the first one that fails shows its message and
            // stops the addition.
            if (dimension < 1.2M  || dimension > 6)
            {
                MessageBox.Show(maRM.GetString("DimensionIncorrecte"), maRM.GetString("DimIncorrecte"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            if(string.IsNullOrWhiteSpace(this.textBoxNom.Text)){
                MessageBox.Show(maRM.GetString("textBoxNomVide"));
                return;
            }
            if (string.IsNullOrWhiteSpace(this.textBoxReference.Text))
            {
                MessageBox.Show(maRM.GetString("textBoxReferenceVide"));
                return;
            }
            if(tailleExistanteUser()){
                MessageBox.Show(maRM.GetString("tailleDimensionExistante"));
                return;
            }
            if (referenceExistante())
            {
                MessageBox.Show(maRM.GetString("ReferenceDimensionExistante"));
                return;
            }
            
            String nom = this.textBoxNom.Text;
            String sreference = this.textBoxReference.Text;
            String tailleDimension = dimension.ToString();
            // Weight per unit times the size, for example 2.5 × 3 gives 7.5. Size and weight are
            // stored as text in the current culture's format.
            decimal poids = Convert.ToDecimal(uC_Poutrelle_Param1.getPoids());
            poids = poids * dimension;

            DimensionPoutrelle dimPoutrelle = new DimensionPoutrelle(nom, tailleDimension, sreference, poids.ToString());
            this.poutrelle.addDimension(dimPoutrelle);
            // A new list instance makes the grid rebind, since a plain List raises no change
            // events for the grid to follow.
            this.dataGridViewDimensions.DataSource = new List<Noemi.Metier.Calcul.DimensionPoutrelle>(this.poutrelle.Dimension);
        }

        private void bt_Suppr_Click(object sender, EventArgs e)
        {
            if (this.dataGridViewDimensions.SelectedRows.Count == 0)
            {
                MessageBox.Show(maRM.GetString("SelectionDimension"));
                return;
            }
            DialogResult result = MessageBox.Show(maRM.GetString("SupprimerDimension"), maRM.GetString("Suppression"), MessageBoxButtons.YesNo, MessageBoxIcon.Question);
            if (result == System.Windows.Forms.DialogResult.Yes)
            {
                // Removes the object bound to the current row, then rebinds the grid to a fresh
                // copy of the list, as bt_Ajouter_Click does.
                DimensionPoutrelle dimSelect = (DimensionPoutrelle)this.dataGridViewDimensions.CurrentRow.DataBoundItem;
                this.poutrelle.removeDimension(dimSelect);
                this.dataGridViewDimensions.DataSource = new List<Noemi.Metier.Calcul.DimensionPoutrelle>(this.poutrelle.Dimension);
            }
        }
    }
}
