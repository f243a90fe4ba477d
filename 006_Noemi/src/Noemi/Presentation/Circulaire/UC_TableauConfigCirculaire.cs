/*
 * Shows a read-only grid of circular mesh configurations (InfoConfigMaille rows) and reports which
 * one the user picks. init_UC_TableauConfigCirculaire or refresh_table binds a list and stores the
 * om_Circulaire structure, and refresh_table also paints cells red when a value breaks a limit.
 * The isFM_ok, isFM_int_ok and isDistanceFacade_ok checks then test the current row against the
 * same limits. A click in a cell recomputes the access count and pushes it to the parent
 * FM_Circulaire form.
 */
using Noemi.Metier;
using Noemi.Metier.Circulaire;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Noemi.Presentation.Circulaire
{
    public class UC_TableauConfigCirculaire : UserControl
    {
        private System.Resources.ResourceManager maRM;
        public om_Circulaire om_Circulaire;
        public bool firstTime;
        private IContainer components;
        private DataGridView dataGridViewInfoConfig;
        private BindingSource infoConfigMailleBindingSource;
        private DataGridViewTextBoxColumn NomMaille;
        private DataGridViewTextBoxColumn nbMailleCelluleDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn nbMailleVariopanDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn distanceMontantFacadeDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn longueurFMInterieurDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn longueurFMExterieurDataGridViewTextBoxColumn;
        public string[] listeInfoConfigMenu = { "nombre de maille normale", "nombre de maille variopan", "distance montant-facade(cm)", "longueur fausse maille intérieur(m)", "longueur fausse maille exterieur(m)" };
        /// <summary>
        /// Captured once from the current culture, so getLongueurMaille parses with the separator
        /// in force when the control was built.
        /// </summary>
        private string Separateur = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;

        public UC_TableauConfigCirculaire()
        {
            InitializeComponent();
        }

        public void init_UC_TableauConfigCirculaire(om_Circulaire maStructure, List<InfoConfigMaille> listeInfoConfig)
        {
            // om_Circulaire must be set before refresh_table or isDistanceFacade_ok run, since
            // both read typeGC and angleRotation from it.
            this.om_Circulaire = maStructure;
            dataGridViewInfoConfig.DataSource = listeInfoConfig;
            dataGridViewInfoConfig.Refresh();
        }

        public InfoConfigMaille dataInfoConfigSelect()
        {
            // Built from the structure's own values, this is what is returned when no row is
            // selected. Otherwise the loop keeps the last item in SelectedRows.
            InfoConfigMaille infoConfigMaille = new InfoConfigMaille(this.om_Circulaire.diametreImplentation, this.om_Circulaire.distancePlancherFacade, this.om_Circulaire.angleRotation, this.om_Circulaire.longueurMaille);
            foreach (DataGridViewRow selectedRow in (IEnumerable)this.dataGridViewInfoConfig.SelectedRows)
                infoConfigMaille = (InfoConfigMaille)selectedRow.DataBoundItem;
            return infoConfigMaille;
        }

        public void selectDataValue(string longueurMaille)
        {
            // Every match clears the selection and reselects, so when several rows share the name,
            // the last one ends up selected and current.
            foreach (DataGridViewRow r in dataGridViewInfoConfig.Rows)
            {
                InfoConfigMaille data = (InfoConfigMaille)r.DataBoundItem;
                if (data != null && data.nomMaille == longueurMaille)
                {
                    dataGridViewInfoConfig.ClearSelection();
                    r.Selected = true;
                    dataGridViewInfoConfig.CurrentCell = dataGridViewInfoConfig.Rows[r.Index].Cells[0];
                }
            }
        }

        public void refresh_table(List<InfoConfigMaille> listeInfoConfig)
        {
            this.dataGridViewInfoConfig.DataSource = listeInfoConfig;
            this.dataGridViewInfoConfig.Refresh();
            foreach (DataGridViewRow r in dataGridViewInfoConfig.Rows)
            {
                foreach (DataGridViewCell item in r.Cells)
                {
                    if (item.ColumnIndex == this.dataGridViewInfoConfig.Columns["distanceMontantFacadeDataGridViewTextBoxColumn"].Index)
                    {
                        // Unboxing to double requires the bound property to be a double. With
                        // typeGC "GC Ext./Int." the distance cell is always white.
                        if ((double)item.Value >= 20 && om_Circulaire.typeGC != "GC Ext./Int.")
                        {
                            item.Style.BackColor = Color.Red;
                        }
                        else
                        {
                            item.Style.BackColor = Color.White;
                        }
                    }
                    else if (item.ColumnIndex == this.dataGridViewInfoConfig.Columns["longueurFMExterieurDataGridViewTextBoxColumn"].Index)
                    {
                        // These limits only apply at angleRotation 360. At 180, for example, both
                        // fake-mesh cells stay white whatever their values.
                        if ((double)item.Value >= 2.20 && om_Circulaire.angleRotation == 360)
                        {
                            item.Style.BackColor = Color.Red;
                        }
                        else
                        {
                            item.Style.BackColor = Color.White;
                        }
                    }
                    else if (item.ColumnIndex == this.dataGridViewInfoConfig.Columns["longueurFMInterieurDataGridViewTextBoxColumn"].Index)
                    {
                        if ((double)item.Value < 0.15f && om_Circulaire.angleRotation == 360)
                        {
                            item.Style.BackColor = Color.Red;
                        }
                        else
                        {
                            item.Style.BackColor = Color.White;
                        }
                    }
                }
            }
            // Repaints so that the new back colours show.
            this.dataGridViewInfoConfig.Refresh();
        }

        public void calculAndRefreshNbAcces()
        {
            if (dataGridViewInfoConfig != null && dataGridViewInfoConfig.CurrentRow != null && dataGridViewInfoConfig.CurrentRow.DataBoundItem != null)
            {
                InfoConfigMaille infoConfigMaille = (InfoConfigMaille)this.dataGridViewInfoConfig.CurrentRow.DataBoundItem;
                // Convert.ToInt32 rounds half to even. A perimeter of 50 gives 2.5, which rounds
                // to 2, and 70 gives 3.5, which rounds to 4. A perimeter of 5 gives 0, which the
                // next step raises to 1.
                int nbAcces = Convert.ToInt32(infoConfigMaille.perimetreExtStructure / 20);
                if (nbAcces < 1)
                {
                    nbAcces = 1;
                }

                ((FM_Circulaire)this.ParentForm).refreshNbAcces(nbAcces);
            }
        }

        private void dataGridViewInfoConfig_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            this.calculAndRefreshNbAcces();
        }

        /// <summary>
        /// These checks need a current row, and they mirror the red-cell limits used in
        /// refresh_table.
        /// </summary>
        public bool isFM_ok()
        {
            return ((InfoConfigMaille)this.dataGridViewInfoConfig.CurrentRow.DataBoundItem).longueurFMExterieur < 2.20;
        }

        public bool isFM_int_ok()
        {
            return ((InfoConfigMaille)this.dataGridViewInfoConfig.CurrentRow.DataBoundItem).longueurFMInterieur >= 0.15f;
        }

        public bool isDistanceFacade_ok()
        {
            // Always true for "GC Ext./Int.". For any other type, the distance must be at most 20.
            return ((double)((InfoConfigMaille)this.dataGridViewInfoConfig.CurrentRow.DataBoundItem).distanceMontantFacade <= 20 && om_Circulaire.typeGC != "GC Ext./Int.") || om_Circulaire.typeGC == "GC Ext./Int.";
        }

        internal double getLongueurMaille()
        {
            // Both "." and "," are mapped to the culture separator before parsing. For example,
            // "1,5" becomes "1.5" under a dot culture and yields 1.5.
            double valeur = (double)Convert.ToDecimal(((InfoConfigMaille)this.dataGridViewInfoConfig.CurrentRow.DataBoundItem).nomMaille.Replace(".", Separateur).Replace(",", Separateur));

            return valeur;
        }

        /// <summary>
        /// Releases the components container, which owns the binding source.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// AutoGenerateColumns is false, so only the six declared columns appear, each bound by
        /// DataPropertyName. The typed binding source is later replaced by the list passed to init
        /// or refresh. Both CellClick and CellContentClick route to the access-count handler.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(UC_TableauConfigCirculaire));
            DataGridViewCellStyle styleEnteteColonnes = new DataGridViewCellStyle();
            DataGridViewCellStyle styleDefaut = new DataGridViewCellStyle();
            DataGridViewCellStyle styleEnteteLignes = new DataGridViewCellStyle();
            DataGridViewCellStyle styleNomMaille = new DataGridViewCellStyle();
            DataGridViewCellStyle styleNbMailleCellule = new DataGridViewCellStyle();
            DataGridViewCellStyle styleNbMailleVariopan = new DataGridViewCellStyle();
            DataGridViewCellStyle styleDistanceMontantFacade = new DataGridViewCellStyle();
            DataGridViewCellStyle styleLongueurFMInterieur = new DataGridViewCellStyle();
            DataGridViewCellStyle styleLongueurFMExterieur = new DataGridViewCellStyle();
            this.dataGridViewInfoConfig = new DataGridView();
            this.infoConfigMailleBindingSource = new BindingSource(this.components);
            this.NomMaille = new DataGridViewTextBoxColumn();
            this.nbMailleCelluleDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.nbMailleVariopanDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.distanceMontantFacadeDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.longueurFMInterieurDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.longueurFMExterieurDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            ((ISupportInitialize)this.dataGridViewInfoConfig).BeginInit();
            ((ISupportInitialize)this.infoConfigMailleBindingSource).BeginInit();
            this.SuspendLayout();
            // 
            // dataGridViewInfoConfig
            // 
            resources.ApplyResources(this.dataGridViewInfoConfig, "dataGridViewInfoConfig");
            this.dataGridViewInfoConfig.AutoGenerateColumns = false;
            styleEnteteColonnes.Alignment = DataGridViewContentAlignment.MiddleLeft;
            styleEnteteColonnes.BackColor = SystemColors.Control;
            styleEnteteColonnes.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            styleEnteteColonnes.ForeColor = SystemColors.WindowText;
            styleEnteteColonnes.SelectionBackColor = SystemColors.Highlight;
            styleEnteteColonnes.SelectionForeColor = SystemColors.HighlightText;
            styleEnteteColonnes.WrapMode = DataGridViewTriState.True;
            this.dataGridViewInfoConfig.ColumnHeadersDefaultCellStyle = styleEnteteColonnes;
            this.dataGridViewInfoConfig.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewInfoConfig.Columns.AddRange(new DataGridViewColumn[] {
            this.NomMaille,
            this.nbMailleCelluleDataGridViewTextBoxColumn,
            this.nbMailleVariopanDataGridViewTextBoxColumn,
            this.distanceMontantFacadeDataGridViewTextBoxColumn,
            this.longueurFMInterieurDataGridViewTextBoxColumn,
            this.longueurFMExterieurDataGridViewTextBoxColumn});
            this.dataGridViewInfoConfig.DataSource = this.infoConfigMailleBindingSource;
            styleDefaut.Alignment = DataGridViewContentAlignment.MiddleLeft;
            styleDefaut.BackColor = SystemColors.Window;
            styleDefaut.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            styleDefaut.ForeColor = SystemColors.ControlText;
            styleDefaut.SelectionBackColor = SystemColors.Highlight;
            styleDefaut.SelectionForeColor = SystemColors.HighlightText;
            styleDefaut.WrapMode = DataGridViewTriState.False;
            this.dataGridViewInfoConfig.DefaultCellStyle = styleDefaut;
            this.dataGridViewInfoConfig.Name = "dataGridViewInfoConfig";
            styleEnteteLignes.Alignment = DataGridViewContentAlignment.MiddleLeft;
            styleEnteteLignes.BackColor = SystemColors.Control;
            styleEnteteLignes.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            styleEnteteLignes.ForeColor = SystemColors.WindowText;
            styleEnteteLignes.SelectionBackColor = SystemColors.Highlight;
            styleEnteteLignes.SelectionForeColor = SystemColors.HighlightText;
            styleEnteteLignes.WrapMode = DataGridViewTriState.True;
            this.dataGridViewInfoConfig.RowHeadersDefaultCellStyle = styleEnteteLignes;
            this.dataGridViewInfoConfig.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            this.dataGridViewInfoConfig.CellClick += new DataGridViewCellEventHandler(this.dataGridViewInfoConfig_CellContentClick);
            this.dataGridViewInfoConfig.CellContentClick += new DataGridViewCellEventHandler(this.dataGridViewInfoConfig_CellContentClick);
            // 
            // infoConfigMailleBindingSource
            // 
            this.infoConfigMailleBindingSource.DataSource = typeof(InfoConfigMaille);
            // 
            // NomMaille
            // 
            this.NomMaille.DataPropertyName = "NomMaille";
            styleNomMaille.Format = "N2";
            styleNomMaille.NullValue = null;
            this.NomMaille.DefaultCellStyle = styleNomMaille;
            resources.ApplyResources(this.NomMaille, "NomMaille");
            this.NomMaille.Name = "NomMaille";
            this.NomMaille.ReadOnly = true;
            // 
            // nbMailleCelluleDataGridViewTextBoxColumn
            // 
            this.nbMailleCelluleDataGridViewTextBoxColumn.DataPropertyName = "NbMailleCellule";
            styleNbMailleCellule.Format = "N0";
            styleNbMailleCellule.NullValue = null;
            this.nbMailleCelluleDataGridViewTextBoxColumn.DefaultCellStyle = styleNbMailleCellule;
            resources.ApplyResources(this.nbMailleCelluleDataGridViewTextBoxColumn, "nbMailleCelluleDataGridViewTextBoxColumn");
            this.nbMailleCelluleDataGridViewTextBoxColumn.Name = "nbMailleCelluleDataGridViewTextBoxColumn";
            this.nbMailleCelluleDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // nbMailleVariopanDataGridViewTextBoxColumn
            // 
            this.nbMailleVariopanDataGridViewTextBoxColumn.DataPropertyName = "NbMailleVariopan";
            styleNbMailleVariopan.Format = "N0";
            styleNbMailleVariopan.NullValue = null;
            this.nbMailleVariopanDataGridViewTextBoxColumn.DefaultCellStyle = styleNbMailleVariopan;
            resources.ApplyResources(this.nbMailleVariopanDataGridViewTextBoxColumn, "nbMailleVariopanDataGridViewTextBoxColumn");
            this.nbMailleVariopanDataGridViewTextBoxColumn.Name = "nbMailleVariopanDataGridViewTextBoxColumn";
            this.nbMailleVariopanDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // distanceMontantFacadeDataGridViewTextBoxColumn
            // 
            this.distanceMontantFacadeDataGridViewTextBoxColumn.DataPropertyName = "affichageMontantFacade";
            styleDistanceMontantFacade.Format = "N1";
            styleDistanceMontantFacade.NullValue = null;
            this.distanceMontantFacadeDataGridViewTextBoxColumn.DefaultCellStyle = styleDistanceMontantFacade;
            resources.ApplyResources(this.distanceMontantFacadeDataGridViewTextBoxColumn, "distanceMontantFacadeDataGridViewTextBoxColumn");
            this.distanceMontantFacadeDataGridViewTextBoxColumn.Name = "distanceMontantFacadeDataGridViewTextBoxColumn";
            this.distanceMontantFacadeDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // longueurFMInterieurDataGridViewTextBoxColumn
            // 
            this.longueurFMInterieurDataGridViewTextBoxColumn.DataPropertyName = "LongueurFMInterieur";
            styleLongueurFMInterieur.Format = "N2";
            styleLongueurFMInterieur.NullValue = null;
            this.longueurFMInterieurDataGridViewTextBoxColumn.DefaultCellStyle = styleLongueurFMInterieur;
            resources.ApplyResources(this.longueurFMInterieurDataGridViewTextBoxColumn, "longueurFMInterieurDataGridViewTextBoxColumn");
            this.longueurFMInterieurDataGridViewTextBoxColumn.Name = "longueurFMInterieurDataGridViewTextBoxColumn";
            this.longueurFMInterieurDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // longueurFMExterieurDataGridViewTextBoxColumn
            // 
            this.longueurFMExterieurDataGridViewTextBoxColumn.DataPropertyName = "LongueurFMExterieur";
            styleLongueurFMExterieur.Format = "N2";
            styleLongueurFMExterieur.NullValue = null;
            this.longueurFMExterieurDataGridViewTextBoxColumn.DefaultCellStyle = styleLongueurFMExterieur;
            resources.ApplyResources(this.longueurFMExterieurDataGridViewTextBoxColumn, "longueurFMExterieurDataGridViewTextBoxColumn");
            this.longueurFMExterieurDataGridViewTextBoxColumn.Name = "longueurFMExterieurDataGridViewTextBoxColumn";
            this.longueurFMExterieurDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // UC_TableauConfigCirculaire
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.dataGridViewInfoConfig);
            this.Name = "UC_TableauConfigCirculaire";
            ((ISupportInitialize)this.dataGridViewInfoConfig).EndInit();
            ((ISupportInitialize)this.infoConfigMailleBindingSource).EndInit();
            this.ResumeLayout(false);
        }
    }
}
