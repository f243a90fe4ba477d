/*
 * Shows a grid of parts and lets the user add, edit and delete them, keeping three part
 * collections supplied by the caller in step. The grid shows only the user collection, bound to a
 * copied list, so every handler that adds or removes items rebinds a fresh copy. Adding and
 * deleting go through all three collections, while editing changes the bound object in place. A
 * double-click on a row closes the form, and the caller can then read SelectedPiece.
 */
using System.Collections.Generic;
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Resources;
using System.Reflection;
using Noemi.Metier;
using Noemi.Utilitaires;

namespace Noemi.Presentation
{
    public class FM_GestionPieces : Form
    {
        #region Attributs

        /// <summary>
        /// Supplies the localized message box texts, looked up by key from the Noemi.MesTraductions
        /// resources.
        /// </summary>
        protected ResourceManager maRM;
        /// <summary>
        /// The form shares these collections with the caller. Additions and deletions are applied
        /// to all three, so the caller sees them after the form closes.
        /// </summary>
        private CollectionPiece Piece_collec_All;
        private CollectionPiece Piece_collec_defaut;
        private CollectionPiece Piece_collec_user;

        private IContainer components;
        private DataGridView dgv_Pieces;
        private Button bt_AjouterPiece;
        private Button bt_Modif;
        private Button bt_Suppr;
        private Button bt_Quitter;
        private DataGridViewTextBoxColumn Famille;
        private DataGridViewTextBoxColumn SousFamille;
        private DataGridViewTextBoxColumn RefPieces;
        private DataGridViewTextBoxColumn LibPieces;
        private DataGridViewTextBoxColumn Poids;
        private DataGridViewTextBoxColumn TarifVente;
        private DataGridViewTextBoxColumn TarifLoc;

        /// <summary>
        /// Returns the bound object of the first selected row, or null when no row is selected.
        /// Because the grid uses FullRowSelect, a double-clicked cell has its row selected.
        /// </summary>
        public om_Piece SelectedPiece
        {
            get 
            {
                if (dgv_Pieces.SelectedRows.Count > 0)
                {
                    return (om_Piece)dgv_Pieces.SelectedRows[0].DataBoundItem;
                }
                else
                {
                    return null;
                }
            }
        }

        #endregion

        #region Constructeur

        public FM_GestionPieces(CollectionPiece collecPieceAll, CollectionPiece collecPieceDef, CollectionPiece collecPieceUser)
        {
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());

            InitializeComponent();
            ToolBox.initSocieteForm(this);
            // These colors replace the AliceBlue background set in InitializeComponent.
            if (Constante.societe == "EE")
            {
                dgv_Pieces.BackgroundColor = Color.AliceBlue;
                dgv_Pieces.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(220, 230, 250);
            }
            else
            {
                dgv_Pieces.BackgroundColor = Color.FromArgb(255, 255, 230);
                dgv_Pieces.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(245, 245, 215);
            }
            Piece_collec_All = collecPieceAll;
            Piece_collec_defaut = collecPieceDef;
            Piece_collec_user = collecPieceUser;

            // Only the seven designer columns appear, each bound to a property through its
            // DataPropertyName.
            dgv_Pieces.AutoGenerateColumns = false;
            // The grid is bound to a copy, so later changes to Piece_collec_user stay hidden until
            // a new copy is bound.
            dgv_Pieces.DataSource = new List<om_Piece>(Piece_collec_user);
        }

        #endregion

        #region Gestion des events

        private void bt_AjouterPiece_Click(object sender, EventArgs e)
        {
            FM_AjoutPiece ajout = new FM_AjoutPiece(false);

            DialogResult dr = ajout.ShowDialog();

            if (dr == DialogResult.OK)
            {
                // The duplicate check runs against the full collection. A reference already
                // present there only triggers a warning, and nothing is added.
                if (Piece_collec_All.Exists(ajout.Ref))
                {
                    MessageBox.Show(maRM.GetString("InfoRef"), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
                else
                {
                    om_Piece piece = new om_Piece();

                    piece.Reference = ajout.Ref;
                    piece.Designation = ajout.Designation;
                    piece.Poids = ajout.Poids;

                    // The same instance goes into each collection, so an in-place edit through the
                    // grid reaches all of them.
                    Piece_collec_All.Add(piece);
                    Piece_collec_defaut.Add(piece);
                    Piece_collec_user.Add(piece);
                }
            }

            // This rebind also runs after a cancel or a duplicate, where it shows the list
            // unchanged.
            dgv_Pieces.DataSource = new List<om_Piece>(Piece_collec_user);
        }

        private void bt_Modif_Click(object sender, EventArgs e)
        {
            // Each selected row opens its own edit dialog, one after another.
            foreach (DataGridViewRow ligne in dgv_Pieces.SelectedRows)
            {
                modifPiece((om_Piece)ligne.DataBoundItem);
            }
        }

        private void bt_Suppr_Click(object sender, EventArgs e)
        {
            if (MessageBox.Show(maRM.GetString("SupprimerPiece"), maRM.GetString("Suppression"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                // Items are removed from the collections, not from the bound copy. Enumerating
                // SelectedRows therefore stays valid until the rebind below.
                foreach (DataGridViewRow ligne in dgv_Pieces.SelectedRows)
                {
                    //avec le DataSource
                    om_Piece piece_supprimee = (om_Piece)ligne.DataBoundItem;
                    Piece_collec_All.Remove(piece_supprimee);
                    Piece_collec_defaut.Remove(piece_supprimee);
                    Piece_collec_user.Remove(piece_supprimee);
                }

                dgv_Pieces.DataSource = new List<om_Piece>(Piece_collec_user);
            }
        }

        private void dgv_Pieces_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            this.Close();
        }

        #endregion

        #region Méthodes

        private void modifPiece(om_Piece piece)
        {
            FM_AjoutPiece ajout = new FM_AjoutPiece(true);
            // The reference is shown in the dialog but never read back, so an edit can change only
            // Designation and Poids.
            ajout.Ref = piece.Reference;
            ajout.Designation = piece.Designation;
            ajout.Poids = piece.Poids;
            DialogResult dr = ajout.ShowDialog();

            // On OK the bound object is edited directly. A redraw is enough and no rebind is
            // needed.
            if (dr == DialogResult.OK)
            {
                //avec le DataSource on ne fait que Récupérer/maj les infos dans l'objet Pièce
                piece.Designation = ajout.Designation;
                piece.Poids = ajout.Poids;

                //puis on refresh
                dgv_Pieces.Refresh();
            }
        }
        
        #endregion

        #region Designer

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The reference, designation and weight columns are read-only. Weight is formatted with
        /// three decimals and prices with two. bt_Quitter is both AcceptButton and CancelButton, so
        /// Enter and Escape both close the form with Cancel.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FM_GestionPieces));
            DataGridViewCellStyle dataGridViewCellStyle1 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle2 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle3 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle4 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle5 = new DataGridViewCellStyle();
            this.dgv_Pieces = new DataGridView();
            this.Famille = new DataGridViewTextBoxColumn();
            this.SousFamille = new DataGridViewTextBoxColumn();
            this.RefPieces = new DataGridViewTextBoxColumn();
            this.LibPieces = new DataGridViewTextBoxColumn();
            this.Poids = new DataGridViewTextBoxColumn();
            this.TarifVente = new DataGridViewTextBoxColumn();
            this.TarifLoc = new DataGridViewTextBoxColumn();
            this.bt_AjouterPiece = new Button();
            this.bt_Modif = new Button();
            this.bt_Suppr = new Button();
            this.bt_Quitter = new Button();
            ((ISupportInitialize)(this.dgv_Pieces)).BeginInit();
            this.SuspendLayout();
            // 
            // dgv_Pieces
            // 
            resources.ApplyResources(this.dgv_Pieces, "dgv_Pieces");
            this.dgv_Pieces.BackgroundColor = Color.AliceBlue;
            dataGridViewCellStyle1.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle1.BackColor = Color.FromArgb(153, 220, 255);
            dataGridViewCellStyle1.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, 0);
            dataGridViewCellStyle1.ForeColor = SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = DataGridViewTriState.True;
            this.dgv_Pieces.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.dgv_Pieces.Columns.AddRange(new DataGridViewColumn[] {
                this.Famille,
                this.SousFamille,
                this.RefPieces,
                this.LibPieces,
                this.Poids,
                this.TarifVente,
                this.TarifLoc});
            this.dgv_Pieces.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells;
            this.dgv_Pieces.Name = "dgv_Pieces";
            this.dgv_Pieces.RowHeadersVisible = false;
            this.dgv_Pieces.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            this.dgv_Pieces.CellDoubleClick += new DataGridViewCellEventHandler(this.dgv_Pieces_CellDoubleClick);
            // 
            // Famille
            // 
            this.Famille.DataPropertyName = "Famille";
            resources.ApplyResources(this.Famille, "Famille");
            this.Famille.Name = "Famille";
            // 
            // SousFamille
            // 
            this.SousFamille.DataPropertyName = "SousFamille";
            resources.ApplyResources(this.SousFamille, "SousFamille");
            this.SousFamille.Name = "SousFamille";
            // 
            // RefPieces
            // 
            this.RefPieces.DataPropertyName = "Reference";
            dataGridViewCellStyle2.Alignment = DataGridViewContentAlignment.MiddleRight;
            this.RefPieces.DefaultCellStyle = dataGridViewCellStyle2;
            resources.ApplyResources(this.RefPieces, "RefPieces");
            this.RefPieces.Name = "RefPieces";
            this.RefPieces.ReadOnly = true;
            // 
            // LibPieces
            // 
            this.LibPieces.DataPropertyName = "Designation";
            resources.ApplyResources(this.LibPieces, "LibPieces");
            this.LibPieces.Name = "LibPieces";
            this.LibPieces.ReadOnly = true;
            // 
            // Poids
            // 
            this.Poids.DataPropertyName = "Poids";
            dataGridViewCellStyle3.Alignment = DataGridViewContentAlignment.MiddleRight;
            dataGridViewCellStyle3.Format = "N3";
            dataGridViewCellStyle3.NullValue = null;
            this.Poids.DefaultCellStyle = dataGridViewCellStyle3;
            resources.ApplyResources(this.Poids, "Poids");
            this.Poids.Name = "Poids";
            this.Poids.ReadOnly = true;
            // 
            // TarifVente
            // 
            this.TarifVente.DataPropertyName = "PrixVenteHT";
            dataGridViewCellStyle4.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle4.Format = "N2";
            this.TarifVente.DefaultCellStyle = dataGridViewCellStyle4;
            resources.ApplyResources(this.TarifVente, "TarifVente");
            this.TarifVente.Name = "TarifVente";
            // 
            // TarifLoc
            // 
            this.TarifLoc.DataPropertyName = "PrixLocHT";
            dataGridViewCellStyle5.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle5.Format = "N2";
            dataGridViewCellStyle5.NullValue = null;
            this.TarifLoc.DefaultCellStyle = dataGridViewCellStyle5;
            resources.ApplyResources(this.TarifLoc, "TarifLoc");
            this.TarifLoc.Name = "TarifLoc";
            // 
            // bt_AjouterPiece
            // 
            resources.ApplyResources(this.bt_AjouterPiece, "bt_AjouterPiece");
            this.bt_AjouterPiece.BackColor = Color.White;
            this.bt_AjouterPiece.Image = Noemi.Properties.Resources.ok_32;
            this.bt_AjouterPiece.Name = "bt_AjouterPiece";
            this.bt_AjouterPiece.UseVisualStyleBackColor = false;
            this.bt_AjouterPiece.Click += new EventHandler(this.bt_AjouterPiece_Click);
            // 
            // bt_Modif
            // 
            resources.ApplyResources(this.bt_Modif, "bt_Modif");
            this.bt_Modif.BackColor = Color.White;
            this.bt_Modif.Image = Noemi.Properties.Resources.modifStructure;
            this.bt_Modif.Name = "bt_Modif";
            this.bt_Modif.UseVisualStyleBackColor = false;
            this.bt_Modif.Click += new EventHandler(this.bt_Modif_Click);
            // 
            // bt_Suppr
            // 
            resources.ApplyResources(this.bt_Suppr, "bt_Suppr");
            this.bt_Suppr.BackColor = Color.White;
            this.bt_Suppr.Image = Noemi.Properties.Resources.annuler;
            this.bt_Suppr.Name = "bt_Suppr";
            this.bt_Suppr.UseVisualStyleBackColor = false;
            this.bt_Suppr.Click += new EventHandler(this.bt_Suppr_Click);
            // 
            // bt_Quitter
            // 
            resources.ApplyResources(this.bt_Quitter, "bt_Quitter");
            this.bt_Quitter.BackColor = Color.White;
            this.bt_Quitter.DialogResult = DialogResult.Cancel;
            this.bt_Quitter.Name = "bt_Quitter";
            this.bt_Quitter.UseVisualStyleBackColor = false;
            // 
            // FM_GestionPieces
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
            this.Name = "FM_GestionPieces";
            ((ISupportInitialize)(this.dgv_Pieces)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion

    }
}
