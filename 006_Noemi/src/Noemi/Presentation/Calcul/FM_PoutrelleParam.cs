/*
 * Edits one TypePoutrelle in a dialog: UC_Poutrelle_Param handles its general fields, while the
 * grid lists its DimensionPoutrelle entries, which are added and removed directly on the
 * poutrelle's own list. After construction, the caller must call initPoutrelle before showing the
 * form, optionally asking for a copy taken at that moment. A new dimension must have a length in
 * range, a non-blank name and reference, a length not yet used in this poutrelle, and a reference
 * unused anywhere in the GestionPoutrelle library. Validation requires at least one dimension
 * before the control's fields are saved.
 */
using Noemi.Metier.Calcul;
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Resources;
using System.Windows.Forms;

namespace Noemi.Presentation.Calcul
{
    public class FM_PoutrelleParam : System.Windows.Forms.Form
    {
        private GestionPoutrelle gPoutrelle;
        private TypePoutrelle poutrelle;
        private TypePoutrelle poutrelleCopie;

        /// <summary>
        /// Looks up the translated messages shown by every MessageBox in this form.
        /// </summary>
        protected ResourceManager maRM;

        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private UC_Poutrelle_Param uC_Poutrelle_Param1;
        private System.Windows.Forms.Button bt_Annuler;
        internal System.Windows.Forms.Button bt_Valider;
        private System.Windows.Forms.DataGridView dataGridViewDimensions;
        private System.Windows.Forms.Button bt_Ajouter;
        private System.Windows.Forms.Button bt_Suppr;
        private System.Windows.Forms.Label labelDimension;
        private System.Windows.Forms.NumericUpDown numericUpDownDimension;
        private System.Windows.Forms.GroupBox groupBoxDimension;
        private System.Windows.Forms.Label labelNom;
        private System.Windows.Forms.TextBox textBoxReference;
        private System.Windows.Forms.TextBox textBoxNom;
        private Label labelReference;

        public FM_PoutrelleParam(GestionPoutrelle _gPoutrelle)
        {
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());

            //
            // Requis pour la prise en charge de Windows Form Designer
            //
            InitializeComponent();

            // The grid only displays the dimensions; they change only through bt_Ajouter and
            // bt_Suppr.
            dataGridViewDimensions.ReadOnly = true;

            // Kept so that referenceExistante can search the references of every poutrelle in the
            // library.
            gPoutrelle = _gPoutrelle;

            Noemi.Utilitaires.ToolBox.initSocieteForm(this);

            // Hides the NumericUpDown's spin buttons, so the length has to be typed.
            numericUpDownDimension.Controls[0].Visible = false;
        }

        /// <summary>
        /// The copy is taken before the form can change anything, so it keeps the dimensions as
        /// they were on opening. When creerCopie is false, poutrelleCopie keeps whatever value it
        /// already had, which is null on a new form.
        /// </summary>
        public void initPoutrelle(TypePoutrelle poutrelle, Boolean creerCopie)
        {
            this.poutrelle = poutrelle;
            uC_Poutrelle_Param1.initPoutrelle(poutrelle);

            if (creerCopie)
            {
                this.poutrelleCopie = this.poutrelle.copier();
            }

            // Must run after this.poutrelle is set, because it binds the grid to that poutrelle's
            // list.
            initDataGridView();
        }

        private void bt_Valider_Click(object sender, System.EventArgs e)
        {
            // An empty grid means the poutrelle has no dimension, and the dialog refuses to close
            // with OK in that state.
            if (dataGridViewDimensions.RowCount == 0)
            {
                MessageBox.Show(maRM.GetString("AjouterDimensionPoutrelle"), maRM.GetString("DimensionPoutrelleManquante"), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return;
            }
            // Only the control's fields are saved here; length changes were already applied by
            // bt_Ajouter and bt_Suppr, and Cancel does not reverse them. An unreadable figure is
            // shown and keeps the form open.
            try
            {
                uC_Poutrelle_Param1.savePoutrelle();
                DialogResult = DialogResult.OK;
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
        
        /// <summary>
        /// The designer also sets this button's DialogResult and makes it the CancelButton, so
        /// Escape closes the form the same way.
        /// </summary>
        private void bt_Annuler_Click(object sender, System.EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }

        public TypePoutrelle getPoutrelleCopie()
        {
            return this.poutrelleCopie;
        }

        public List<DimensionPoutrelle> getDimensionCopie()
        {
            return this.poutrelleCopie.Dimension;
        }

        /// <summary>
        /// Replacing a null list with an empty one lets the checks and addDimension walk it without
        /// a null test. The grid is first bound to the list itself, and the NomBloc property is
        /// hidden.
        /// </summary>
        public void initDataGridView()
        {
            if (poutrelle.Dimension == null)
            {
                poutrelle.Dimension = new List<DimensionPoutrelle>();
            }
            dataGridViewDimensions.DataSource = poutrelle.Dimension;
            dataGridViewDimensions.Columns["NomBloc"].Visible = false;
        }

        /// <summary>
        /// Exact equality after converting the decimal input to Double, so 2.5 and 2.500 count as
        /// the same length.
        /// </summary>
        private Boolean tailleExistanteUser()
        {
            Double taille = (Double)numericUpDownDimension.Value;
            foreach(DimensionPoutrelle t in poutrelle.Dimension)
            {
                if(taille == t.Dimension)
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Vérifie que la reférence choisie n'existe pas déjà (dans la liste et dans les poutrelles).
        /// </summary>
        /// <returns></returns>
        private Boolean referenceExistante()
        {
            String reference = textBoxReference.Text;
            // The string comparison is case-sensitive, so "ab" and "AB" are both accepted.
            foreach (DimensionPoutrelle t in poutrelle.Dimension)
            {
                if (reference == t.Reference)
                {
                    return true;
                }
            }

            //Vérifier aussi dans toute les autres poutrelles aussi, non pas juste dans cette poutrelle/cette liste.
            foreach(TypePoutrelle p in gPoutrelle.bibPoutrelleAll.listPoutrelle)
            {
                foreach(DimensionPoutrelle d in p.Dimension)
                {
                    if (d.Reference == reference)
                    {
                        return true;
                    }
                }
            }

            return false;
        }

        private void bt_Ajouter_Click(object sender, EventArgs e)
        {
            Decimal dimension = numericUpDownDimension.Value;

            // Same bounds as the control's Minimum and Maximum, inclusive at both ends; the checks
            // below run in order and stop at the first failure.
            if (dimension < 1.2M || dimension > 6)
            {
                MessageBox.Show(maRM.GetString("DimensionIncorrecte"), maRM.GetString("DimIncorrecte"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            
            if (String.IsNullOrWhiteSpace(textBoxNom.Text))
            {
                MessageBox.Show(maRM.GetString("textBoxNomVide"));
                return;
            }

            if (String.IsNullOrWhiteSpace(textBoxReference.Text))
            {
                MessageBox.Show(maRM.GetString("textBoxReferenceVide"));
                return;
            }

            if (tailleExistanteUser())
            {
                MessageBox.Show(maRM.GetString("tailleDimensionExistante"));
                return;
            }

            if (referenceExistante())
            {
                MessageBox.Show(maRM.GetString("ReferenceDimensionExistante"));
                return;
            }

            string nom = textBoxNom.Text;
            string reference = textBoxReference.Text;
            string dim = dimension.ToString();
            // Weight of the dimension is the control's weight times the length; for example 2.5 ×
            // 3.000 gives 7.5000, which is stored as text.
            Decimal poids = Convert.ToDecimal(uC_Poutrelle_Param1.getPoids());
            poids *= dimension;



            DimensionPoutrelle d = new DimensionPoutrelle(nom, dim, reference, poids.ToString());

            poutrelle.addDimension(d);
            // Binding a new List forces the grid to refresh, because reassigning the same List
            // raises no change. The copy holds the same DimensionPoutrelle objects as
            // poutrelle.Dimension.
            dataGridViewDimensions.DataSource = new List<DimensionPoutrelle>(poutrelle.Dimension);
        }

        private void bt_Suppr_Click(object sender, EventArgs e)
        {
            if (dataGridViewDimensions.SelectedRows.Count == 0)
            {
                MessageBox.Show(maRM.GetString("SelectionDimension"));
                return;
            }
            if (MessageBox.Show(maRM.GetString("SupprimerDimension"), maRM.GetString("Suppression"),
                MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                // Takes the item under CurrentRow; since the grid's list holds the same objects as
                // poutrelle.Dimension, removeDimension receives the real element.
                DimensionPoutrelle d = (DimensionPoutrelle)dataGridViewDimensions.CurrentRow.DataBoundItem;
                poutrelle.removeDimension(d);

                // Rebinds a fresh copy so that the grid shows the list after the removal.
                dataGridViewDimensions.DataSource = new List<DimensionPoutrelle>(poutrelle.Dimension);
            }
        }

        /// <summary>
        /// Nettoyage des ressources utilisées.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        #region Code généré par le Concepteur Windows Form

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_PoutrelleParam));
            this.bt_Annuler = new System.Windows.Forms.Button();
            this.bt_Valider = new System.Windows.Forms.Button();
            this.dataGridViewDimensions = new System.Windows.Forms.DataGridView();
            this.bt_Ajouter = new System.Windows.Forms.Button();
            this.bt_Suppr = new System.Windows.Forms.Button();
            this.labelDimension = new System.Windows.Forms.Label();
            this.numericUpDownDimension = new System.Windows.Forms.NumericUpDown();
            this.groupBoxDimension = new System.Windows.Forms.GroupBox();
            this.textBoxReference = new System.Windows.Forms.TextBox();
            this.textBoxNom = new System.Windows.Forms.TextBox();
            this.labelReference = new System.Windows.Forms.Label();
            this.labelNom = new System.Windows.Forms.Label();
            this.uC_Poutrelle_Param1 = new Noemi.Presentation.Calcul.UC_Poutrelle_Param();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewDimensions)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownDimension)).BeginInit();
            this.groupBoxDimension.SuspendLayout();
            this.SuspendLayout();
            // 
            // bt_Annuler
            // 
            resources.ApplyResources(this.bt_Annuler, "bt_Annuler");
            this.bt_Annuler.BackColor = System.Drawing.Color.White;
            this.bt_Annuler.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.bt_Annuler.Image = global::Noemi.Properties.Resources.annuler;
            this.bt_Annuler.Name = "bt_Annuler";
            this.bt_Annuler.UseVisualStyleBackColor = false;
            this.bt_Annuler.Click += new System.EventHandler(this.bt_Annuler_Click);
            // 
            // bt_Valider
            // 
            resources.ApplyResources(this.bt_Valider, "bt_Valider");
            this.bt_Valider.BackColor = System.Drawing.Color.White;
            this.bt_Valider.Image = global::Noemi.Properties.Resources.ok_32;
            this.bt_Valider.Name = "bt_Valider";
            this.bt_Valider.UseVisualStyleBackColor = false;
            this.bt_Valider.Click += new System.EventHandler(this.bt_Valider_Click);
            // 
            // dataGridViewDimensions
            // 
            this.dataGridViewDimensions.BackgroundColor = System.Drawing.Color.White;
            this.dataGridViewDimensions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            resources.ApplyResources(this.dataGridViewDimensions, "dataGridViewDimensions");
            this.dataGridViewDimensions.MultiSelect = false;
            this.dataGridViewDimensions.Name = "dataGridViewDimensions";
            this.dataGridViewDimensions.RowTemplate.Height = 33;
            this.dataGridViewDimensions.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            // 
            // bt_Ajouter
            // 
            resources.ApplyResources(this.bt_Ajouter, "bt_Ajouter");
            this.bt_Ajouter.BackColor = System.Drawing.Color.White;
            this.bt_Ajouter.Image = global::Noemi.Properties.Resources.plus;
            this.bt_Ajouter.Name = "bt_Ajouter";
            this.bt_Ajouter.UseVisualStyleBackColor = false;
            this.bt_Ajouter.Click += new System.EventHandler(this.bt_Ajouter_Click);
            // 
            // bt_Suppr
            // 
            resources.ApplyResources(this.bt_Suppr, "bt_Suppr");
            this.bt_Suppr.BackColor = System.Drawing.Color.White;
            this.bt_Suppr.Image = global::Noemi.Properties.Resources.moins;
            this.bt_Suppr.Name = "bt_Suppr";
            this.bt_Suppr.UseVisualStyleBackColor = false;
            this.bt_Suppr.Click += new System.EventHandler(this.bt_Suppr_Click);
            // 
            // labelDimension
            // 
            resources.ApplyResources(this.labelDimension, "labelDimension");
            this.labelDimension.Name = "labelDimension";
            // 
            // numericUpDownDimension
            // 
            this.numericUpDownDimension.DecimalPlaces = 3;
            resources.ApplyResources(this.numericUpDownDimension, "numericUpDownDimension");
            this.numericUpDownDimension.Maximum = new decimal(new int[] {
            6,
            0,
            0,
            0});
            this.numericUpDownDimension.Minimum = new decimal(new int[] {
            12,
            0,
            0,
            65536});
            this.numericUpDownDimension.Name = "numericUpDownDimension";
            this.numericUpDownDimension.Value = new decimal(new int[] {
            12,
            0,
            0,
            65536});
            // 
            // groupBoxDimension
            // 
            this.groupBoxDimension.Controls.Add(this.textBoxReference);
            this.groupBoxDimension.Controls.Add(this.bt_Suppr);
            this.groupBoxDimension.Controls.Add(this.textBoxNom);
            this.groupBoxDimension.Controls.Add(this.bt_Ajouter);
            this.groupBoxDimension.Controls.Add(this.labelReference);
            this.groupBoxDimension.Controls.Add(this.labelNom);
            this.groupBoxDimension.Controls.Add(this.numericUpDownDimension);
            this.groupBoxDimension.Controls.Add(this.labelDimension);
            this.groupBoxDimension.Controls.Add(this.dataGridViewDimensions);
            resources.ApplyResources(this.groupBoxDimension, "groupBoxDimension");
            this.groupBoxDimension.Name = "groupBoxDimension";
            this.groupBoxDimension.TabStop = false;
            // 
            // textBoxReference
            // 
            resources.ApplyResources(this.textBoxReference, "textBoxReference");
            this.textBoxReference.Name = "textBoxReference";
            // 
            // textBoxNom
            // 
            resources.ApplyResources(this.textBoxNom, "textBoxNom");
            this.textBoxNom.Name = "textBoxNom";
            // 
            // labelReference
            // 
            resources.ApplyResources(this.labelReference, "labelReference");
            this.labelReference.Name = "labelReference";
            // 
            // labelNom
            // 
            resources.ApplyResources(this.labelNom, "labelNom");
            this.labelNom.Name = "labelNom";
            // 
            // uC_Poutrelle_Param1
            // 
            resources.ApplyResources(this.uC_Poutrelle_Param1, "uC_Poutrelle_Param1");
            this.uC_Poutrelle_Param1.Name = "uC_Poutrelle_Param1";
            // 
            // FM_PoutrelleParam
            // 
            this.AcceptButton = this.bt_Valider;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.bt_Annuler;
            this.Controls.Add(this.groupBoxDimension);
            this.Controls.Add(this.bt_Annuler);
            this.Controls.Add(this.bt_Valider);
            this.Controls.Add(this.uC_Poutrelle_Param1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_PoutrelleParam";
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewDimensions)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownDimension)).EndInit();
            this.groupBoxDimension.ResumeLayout(false);
            this.groupBoxDimension.PerformLayout();
            this.ResumeLayout(false);

        }
        #endregion
    }
}
