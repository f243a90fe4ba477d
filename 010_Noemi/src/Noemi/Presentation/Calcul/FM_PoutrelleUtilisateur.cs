/*
 * A Windows Forms dialog that shows the user's beam library, held by a GestionPoutrelle instance,
 * in a read-only grid with buttons to add, edit and delete entries. After each add or delete, the
 * grid is rebound to a new List copied from bibPoutrelleUser.listPoutrelle. Edits are made by a
 * FM_PoutrelleParam dialog on the bound item, so the grid is only repainted afterwards.
 * ecrireBibPoutrelleUser is called only from the quit button handler. Grid colours depend on
 * Constante.societe.
 */
using System;

using System.Collections.Generic;

using System.ComponentModel;

using System.Drawing;

using System.Data;

using System.Text;

using System.Windows.Forms;

using System.Resources;


using Noemi.Metier.Calcul;
using Noemi.Properties;
using Noemi.Utilitaires;

namespace Noemi.Presentation.Calcul
{
    public class FM_PoutrelleUtilisateur : Form
    {
        #region Variables privées

        /// <summary>
        /// Loads translated strings from the Noemi.MesTraductions resources; bt_Suppr_Click uses it
        /// for the delete confirmation text.
        /// </summary>
        protected System.Resources.ResourceManager maRM;

        /// <summary>
        /// Library manager passed to the constructor; every FM_PoutrelleParam dialog opened here
        /// receives the same instance.
        /// </summary>
        private GestionPoutrelle gPoutrelle;
        #endregion

        #region Composants

        private IContainer components = null;
        private DataGridView dgv_Pieces;
        private Button bt_AjouterPiece;
        private Button bt_Modif;
        private Button bt_Suppr;
        private Button bt_Quitter;
        private BindingSource typePoutrelleBindingSource;
        private DataGridViewTextBoxColumn idDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn nomDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn mrdDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn strMrdDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn vrdDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn strVrdDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn rrdDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn strRrdDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn eDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn strEDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn iDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn icm4DataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn strIcm4DataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn hauteurDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn strHauteurDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn largeurDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn strLargeurDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn poidsDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn strPoidsDataGridViewTextBoxColumn;
        private DataGridViewCheckBoxColumn isPoutrelleDoubleDataGridViewCheckBoxColumn;
        private DataGridViewTextBoxColumn eIDataGridViewTextBoxColumn;

        #endregion

        #region constructeur

        public FM_PoutrelleUtilisateur(GestionPoutrelle gPoutrelle)
        {

            maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            InitializeComponent();

            ToolBox.initSocieteForm(this);
            // These colours must be set after InitializeComponent, because it sets an AliceBlue
            // background and a light-blue header style that they override.
            if (Constante.societe == "EE")
            {
                this.dgv_Pieces.BackgroundColor = Color.AliceBlue;
                this.dgv_Pieces.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(220, 230, 250);
            }
            else
            {
                this.dgv_Pieces.BackgroundColor = Color.FromArgb(255, 255, 230);
                this.dgv_Pieces.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(245, 245, 215);
            }


            this.gPoutrelle = gPoutrelle;
            // The grid gets a copy of the library list, so removing items from the library while
            // looping over selected rows does not change the grid's own data source.
            dgv_Pieces.DataSource = new List<TypePoutrelle>(this.gPoutrelle.bibPoutrelleUser.listPoutrelle.ToArray()); ;
        }

        #endregion

        #region méthodes événements

        /// <summary>
        /// Pour ajouter une pièce dans la bibliothèque de l'utilisateur
        /// </summary>
        private void bt_AjouterPiece_Click(object sender, EventArgs e)
        {
            // Passing false to initPoutrelle sets the dialog up for a new item; modifPiece passes
            // true for an edit.
            FM_PoutrelleParam form = new FM_PoutrelleParam(gPoutrelle);
            TypePoutrelle poutrelle = new TypePoutrelle();
            form.initPoutrelle(poutrelle, false);
            if (form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                // The new item is added to the library only on OK; on any other result it is
                // discarded and the grid is left as it was.
                this.gPoutrelle.addPoutrelleUser(poutrelle);
                dgv_Pieces.DataSource = new List<TypePoutrelle>(this.gPoutrelle.bibPoutrelleUser.listPoutrelle.ToArray());
            }

        }


        /// <summary>
        /// Opens one edit dialog per selected row, one after another; nothing happens if no row is
        /// selected.
        /// </summary>
        private void bt_Modif_Click(object sender, EventArgs e)
        {
            foreach (DataGridViewRow DR in dgv_Pieces.SelectedRows)
            {
                modifPiece((TypePoutrelle)DR.DataBoundItem);
            }
        }


        /// <summary>
        /// Pour supprimer les poutrelles sélectionnées de la bibliothèque de l'utilisateur
        /// </summary>
        private void bt_Suppr_Click(object sender, EventArgs e)
        {
            // Answering No leaves the library and the grid unchanged.
            DialogResult dr = MessageBox.Show(maRM.GetString("SupprimerPiece"), maRM.GetString("Suppression"), MessageBoxButtons.YesNo, MessageBoxIcon.Question);
            if (dr == DialogResult.Yes)
            {
                foreach (DataGridViewRow DR in dgv_Pieces.SelectedRows)
                {
                    TypePoutrelle poutrelle = (TypePoutrelle)DR.DataBoundItem;
                    this.gPoutrelle.rmPoutrelleUser(poutrelle);
                }
                // The grid is rebound once, after all removals, so deleted rows disappear
                // together.
                dgv_Pieces.DataSource = new List<TypePoutrelle>(this.gPoutrelle.bibPoutrelleUser.listPoutrelle.ToArray());
            }
        }

        /// <summary>
        /// evenement sur double click
        /// </summary>
        private void dgv_Pieces_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            // A RowIndex of -1 means the column header was double-clicked, and Rows[-1] would
            // throw.
            if (e.RowIndex < 0) return;
            modifPiece((TypePoutrelle)dgv_Pieces.Rows[e.RowIndex].DataBoundItem);
        }

        /// <summary>
        /// The dialog works directly on the bound item, so after OK a Refresh is enough to show the
        /// changes; on any other result the item's Dimension is set back to the copy the dialog
        /// returns.
        /// </summary>
        private void modifPiece(TypePoutrelle poutrelle)
        {
            FM_PoutrelleParam form = new FM_PoutrelleParam(gPoutrelle);
            form.initPoutrelle(poutrelle, true);
            DialogResult res = form.ShowDialog();
            if (res == DialogResult.OK)
            {
                dgv_Pieces.Refresh();
            }
            else poutrelle.Dimension = form.getDimensionCopie();
        }


        /// <summary>
        /// bt_Quitter is both AcceptButton and CancelButton, so Enter and Escape also run this
        /// handler; its DialogResult of Cancel then closes the form.
        /// </summary>
        private void bt_Quitter_Click(object sender, EventArgs e)
        {
            gPoutrelle.ecrireBibPoutrelleUser();
        }

        #endregion

        #region Composants générés

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Binds the column to the given TypePoutrelle property, applies its localized resources,
        /// and makes it read-only.
        /// </summary>
        private void configurerColonne(ComponentResourceManager resources, DataGridViewColumn colonne, string propriete, string nom)
        {
            colonne.DataPropertyName = propriete;
            resources.ApplyResources(colonne, nom);
            colonne.Name = nom;
            colonne.ReadOnly = true;
        }

        /// <summary>
        /// UseVisualStyleBackColor is set to false so the white background is actually shown; the
        /// image is set only when one is given, and the quit button has none.
        /// </summary>
        private void configurerBouton(ComponentResourceManager resources, Button bouton, string nom, Image image, EventHandler clic)
        {
            resources.ApplyResources(bouton, nom);
            bouton.BackColor = Color.White;
            if (image != null)
            {
                bouton.Image = image;
            }
            bouton.Name = nom;
            bouton.UseVisualStyleBackColor = false;
            bouton.Click += clic;
        }

        /// <summary>
        /// AutoGenerateColumns is off, so only the 21 listed columns appear; the binding source
        /// typed on TypePoutrelle is replaced as the DataSource by the list the constructor
        /// assigns.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FM_PoutrelleUtilisateur));
            DataGridViewCellStyle styleEntete = new DataGridViewCellStyle();
            this.dgv_Pieces = new DataGridView();
            this.typePoutrelleBindingSource = new BindingSource(this.components);
            this.bt_AjouterPiece = new Button();
            this.bt_Modif = new Button();
            this.bt_Suppr = new Button();
            this.bt_Quitter = new Button();
            this.idDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.nomDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.mrdDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.strMrdDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.vrdDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.strVrdDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.rrdDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.strRrdDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.eDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.strEDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.iDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.icm4DataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.strIcm4DataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.hauteurDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.strHauteurDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.largeurDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.strLargeurDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.poidsDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.strPoidsDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.isPoutrelleDoubleDataGridViewCheckBoxColumn = new DataGridViewCheckBoxColumn();
            this.eIDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            ((ISupportInitialize)(this.dgv_Pieces)).BeginInit();
            ((ISupportInitialize)(this.typePoutrelleBindingSource)).BeginInit();
            this.SuspendLayout();
            // 
            // dgv_Pieces
            // 
            resources.ApplyResources(this.dgv_Pieces, "dgv_Pieces");
            this.dgv_Pieces.AllowUserToAddRows = false;
            this.dgv_Pieces.AllowUserToDeleteRows = false;
            this.dgv_Pieces.AutoGenerateColumns = false;
            this.dgv_Pieces.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            this.dgv_Pieces.BackgroundColor = Color.AliceBlue;
            styleEntete.Alignment = DataGridViewContentAlignment.MiddleCenter;
            styleEntete.BackColor = Color.FromArgb(153, 220, 255);
            styleEntete.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            styleEntete.ForeColor = SystemColors.WindowText;
            styleEntete.SelectionBackColor = SystemColors.Highlight;
            styleEntete.SelectionForeColor = SystemColors.HighlightText;
            styleEntete.WrapMode = DataGridViewTriState.True;
            this.dgv_Pieces.ColumnHeadersDefaultCellStyle = styleEntete;
            this.dgv_Pieces.Columns.AddRange(new DataGridViewColumn[] {
                this.idDataGridViewTextBoxColumn,
                this.nomDataGridViewTextBoxColumn,
                this.mrdDataGridViewTextBoxColumn,
                this.strMrdDataGridViewTextBoxColumn,
                this.vrdDataGridViewTextBoxColumn,
                this.strVrdDataGridViewTextBoxColumn,
                this.rrdDataGridViewTextBoxColumn,
                this.strRrdDataGridViewTextBoxColumn,
                this.eDataGridViewTextBoxColumn,
                this.strEDataGridViewTextBoxColumn,
                this.iDataGridViewTextBoxColumn,
                this.icm4DataGridViewTextBoxColumn,
                this.strIcm4DataGridViewTextBoxColumn,
                this.hauteurDataGridViewTextBoxColumn,
                this.strHauteurDataGridViewTextBoxColumn,
                this.largeurDataGridViewTextBoxColumn,
                this.strLargeurDataGridViewTextBoxColumn,
                this.poidsDataGridViewTextBoxColumn,
                this.strPoidsDataGridViewTextBoxColumn,
                this.isPoutrelleDoubleDataGridViewCheckBoxColumn,
                this.eIDataGridViewTextBoxColumn});
            this.dgv_Pieces.DataSource = this.typePoutrelleBindingSource;
            this.dgv_Pieces.Name = "dgv_Pieces";
            this.dgv_Pieces.ReadOnly = true;
            this.dgv_Pieces.RowHeadersVisible = false;
            this.dgv_Pieces.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            this.dgv_Pieces.CellDoubleClick += new DataGridViewCellEventHandler(this.dgv_Pieces_CellDoubleClick);
            // 
            // typePoutrelleBindingSource
            // 
            this.typePoutrelleBindingSource.DataSource = typeof(TypePoutrelle);
            // 
            // boutons
            // 
            configurerBouton(resources, this.bt_AjouterPiece, "bt_AjouterPiece", Resources.ok_32, new EventHandler(this.bt_AjouterPiece_Click));
            configurerBouton(resources, this.bt_Modif, "bt_Modif", Resources.modifStructure, new EventHandler(this.bt_Modif_Click));
            configurerBouton(resources, this.bt_Suppr, "bt_Suppr", Resources.annuler, new EventHandler(this.bt_Suppr_Click));
            configurerBouton(resources, this.bt_Quitter, "bt_Quitter", null, new EventHandler(this.bt_Quitter_Click));
            this.bt_Quitter.DialogResult = DialogResult.Cancel;
            // 
            // colonnes
            // 
            configurerColonne(resources, this.idDataGridViewTextBoxColumn, "Id", "idDataGridViewTextBoxColumn");
            configurerColonne(resources, this.nomDataGridViewTextBoxColumn, "Nom", "nomDataGridViewTextBoxColumn");
            configurerColonne(resources, this.mrdDataGridViewTextBoxColumn, "Mrd", "mrdDataGridViewTextBoxColumn");
            configurerColonne(resources, this.strMrdDataGridViewTextBoxColumn, "StrMrd", "strMrdDataGridViewTextBoxColumn");
            configurerColonne(resources, this.vrdDataGridViewTextBoxColumn, "Vrd", "vrdDataGridViewTextBoxColumn");
            configurerColonne(resources, this.strVrdDataGridViewTextBoxColumn, "StrVrd", "strVrdDataGridViewTextBoxColumn");
            configurerColonne(resources, this.rrdDataGridViewTextBoxColumn, "Rrd", "rrdDataGridViewTextBoxColumn");
            configurerColonne(resources, this.strRrdDataGridViewTextBoxColumn, "StrRrd", "strRrdDataGridViewTextBoxColumn");
            configurerColonne(resources, this.eDataGridViewTextBoxColumn, "E", "eDataGridViewTextBoxColumn");
            configurerColonne(resources, this.strEDataGridViewTextBoxColumn, "StrE", "strEDataGridViewTextBoxColumn");
            configurerColonne(resources, this.iDataGridViewTextBoxColumn, "I", "iDataGridViewTextBoxColumn");
            configurerColonne(resources, this.icm4DataGridViewTextBoxColumn, "Icm4", "icm4DataGridViewTextBoxColumn");
            configurerColonne(resources, this.strIcm4DataGridViewTextBoxColumn, "StrIcm4", "strIcm4DataGridViewTextBoxColumn");
            configurerColonne(resources, this.hauteurDataGridViewTextBoxColumn, "Hauteur", "hauteurDataGridViewTextBoxColumn");
            configurerColonne(resources, this.strHauteurDataGridViewTextBoxColumn, "StrHauteur", "strHauteurDataGridViewTextBoxColumn");
            configurerColonne(resources, this.largeurDataGridViewTextBoxColumn, "Largeur", "largeurDataGridViewTextBoxColumn");
            configurerColonne(resources, this.strLargeurDataGridViewTextBoxColumn, "StrLargeur", "strLargeurDataGridViewTextBoxColumn");
            configurerColonne(resources, this.poidsDataGridViewTextBoxColumn, "Poids", "poidsDataGridViewTextBoxColumn");
            configurerColonne(resources, this.strPoidsDataGridViewTextBoxColumn, "StrPoids", "strPoidsDataGridViewTextBoxColumn");
            configurerColonne(resources, this.isPoutrelleDoubleDataGridViewCheckBoxColumn, "isPoutrelleDouble", "isPoutrelleDoubleDataGridViewCheckBoxColumn");
            configurerColonne(resources, this.eIDataGridViewTextBoxColumn, "EI", "eIDataGridViewTextBoxColumn");
            // 
            // FM_PoutrelleUtilisateur
            // 
            this.AcceptButton = this.bt_Quitter;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.CancelButton = this.bt_Quitter;
            this.Controls.Add(this.bt_Quitter);
            this.Controls.Add(this.bt_Suppr);
            this.Controls.Add(this.bt_Modif);
            this.Controls.Add(this.bt_AjouterPiece);
            this.Controls.Add(this.dgv_Pieces);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_PoutrelleUtilisateur";
            ((ISupportInitialize)(this.dgv_Pieces)).EndInit();
            ((ISupportInitialize)(this.typePoutrelleBindingSource)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion

    }
}
