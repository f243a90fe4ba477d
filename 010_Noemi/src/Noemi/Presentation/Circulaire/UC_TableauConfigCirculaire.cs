/*
 * Shows a list of InfoConfigMaille rows for one circular structure in a read-only grid, marks
 * out-of-limit values in red, and hands the chosen row back to the hosting form.
 * init_UC_TableauConfigCirculaire or refresh_table binds the list, and only refresh_table
 * recolours it; selectDataValue picks a row by name. A click recomputes an access count and pushes
 * it to the parent, which must be an FM_Circulaire. The isXxx_ok checks and getLongueurMaille read
 * CurrentRow, so a row must be current before they are called.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Noemi.Metier.Circulaire;
using Noemi.Utilitaires;
using System.Resources;
using System.Globalization;
using Noemi.Metier;
namespace Noemi.Presentation.Circulaire
{
    public partial class UC_TableauConfigCirculaire : UserControl
    {
        public string[] listeInfoConfigMenu = new string[] { "nombre de maille normale", "nombre de maille variopan", "distance montant-facade(cm)", "longueur fausse maille intérieur(m)", "longueur fausse maille exterieur(m)" };

        private ResourceManager maRM;
        /// <summary>
        /// The current culture's decimal separator, captured when the control is built;
        /// getLongueurMaille turns both '.' and ',' into it before parsing.
        /// </summary>
        String Separateur = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;

        /// <summary>
        /// Set by init_UC_TableauConfigCirculaire. refresh_table, dataInfoConfigSelect and
        /// isDistanceFacade_ok dereference it, so init must run first or they throw
        /// NullReferenceException.
        /// </summary>
        public om_Circulaire om_Circulaire;

        public bool firstTime = false;

        public UC_TableauConfigCirculaire()
        {
            InitializeComponent();
        }

        public void init_UC_TableauConfigCirculaire(om_Circulaire maStructure, List<InfoConfigMaille> listeInfoConfig)
        {
            this.om_Circulaire = maStructure;

            this.dataGridViewInfoConfig.DataSource = listeInfoConfig;
            this.dataGridViewInfoConfig.Refresh();
        }

        /// <summary>
        /// Starts from an InfoConfigMaille built from the structure's own parameters, then replaces
        /// it with each selected row in turn. With no selection the built object is returned;
        /// otherwise the last entry of SelectedRows wins.
        /// </summary>
        public InfoConfigMaille dataInfoConfigSelect()
        {

            InfoConfigMaille monInfoConfig = new InfoConfigMaille(om_Circulaire.diametreImplentation,
                                                                  om_Circulaire.distancePlancherFacade,
                                                                  om_Circulaire.angleRotation,
                                                                  om_Circulaire.longueurMaille);

            foreach (DataGridViewRow dgvr in dataGridViewInfoConfig.SelectedRows)
            {
                monInfoConfig = (InfoConfigMaille)dgvr.DataBoundItem;

            }

            return monInfoConfig;
        }

        /// <summary>
        /// Matches nomMaille by exact string equality. Selection is cleared at each match, so if
        /// several rows match, the last one stays selected; if none match, the selection is left as
        /// it was. Setting CurrentCell also moves CurrentRow, which the check methods read.
        /// </summary>
        public void selectDataValue(String longueurMaille)
        {
            foreach (DataGridViewRow row in dataGridViewInfoConfig.Rows)
            {
                
                InfoConfigMaille object_tmp = (InfoConfigMaille)row.DataBoundItem;
                if (object_tmp != null)
                {
                    if( object_tmp.nomMaille == longueurMaille)
                    {
                        dataGridViewInfoConfig.ClearSelection();
                        row.Selected = true;
                        dataGridViewInfoConfig.CurrentCell = dataGridViewInfoConfig.Rows[row.Index].Cells[0];
                    }
                }
            }
        }

        /// <summary>
        /// Casts the three checked cells to double, so a null or non-double value there throws
        /// InvalidCastException. Red means: distance &gt;= 20 unless typeGC is "GC Ext./Int.";
        /// exterior length &gt;= 2.2 on a full 360 turn; interior length &lt; 0.15 on a full 360
        /// turn.
        /// </summary>
        public void refresh_table(List<InfoConfigMaille> listeInfoConfig)
        {
            this.dataGridViewInfoConfig.DataSource = listeInfoConfig;
            this.dataGridViewInfoConfig.Refresh();

            foreach (DataGridViewRow row in dataGridViewInfoConfig.Rows)
            {
                foreach (DataGridViewCell cell in row.Cells)
                {
                    if (cell.ColumnIndex == dataGridViewInfoConfig.Columns["distanceMontantFacadeDataGridViewTextBoxColumn"].Index)
                    {
                        if ((double)cell.Value >= 20 && this.om_Circulaire.typeGC != "GC Ext./Int.")
                        {
                            cell.Style.BackColor = Color.Red;
                        }
                        else
                        {
                            cell.Style.BackColor = Color.White;
                        }
                    }
                    else if (cell.ColumnIndex == dataGridViewInfoConfig.Columns["longueurFMExterieurDataGridViewTextBoxColumn"].Index )
                    {
                        if ((double)cell.Value >= 2.2 && this.om_Circulaire.angleRotation == 360)
                        {
                            cell.Style.BackColor = Color.Red;
                        }
                        else
                        {
                            cell.Style.BackColor = Color.White;
                        }
                    }
                    else if (cell.ColumnIndex == this.dataGridViewInfoConfig.Columns["longueurFMInterieurDataGridViewTextBoxColumn"].Index )
                    {
                        if ((double)cell.Value < 0.15f && this.om_Circulaire.angleRotation == 360)
                        {
                            cell.Style.BackColor = Color.Red;
                        }else
                        {
                            cell.Style.BackColor = Color.White;
                        }
                    }
                }
            }
            this.dataGridViewInfoConfig.Refresh();
        }

        /// <summary>
        /// The perimeter divided by 20 is converted to int and clamped to at least 1; for example,
        /// a perimeter of 9 gives 0, which is raised to 1.
        /// </summary>
        public void calculAndRefreshNbAcces()
        {
            if (this.dataGridViewInfoConfig != null && this.dataGridViewInfoConfig.CurrentRow != null && this.dataGridViewInfoConfig.CurrentRow.DataBoundItem != null)
            {
                int nbAcces = Convert.ToInt32(((InfoConfigMaille)this.dataGridViewInfoConfig.CurrentRow.DataBoundItem).perimetreExtStructure / 20);
                if (nbAcces < 1)
                {
                    nbAcces = 1;
                }
                ((FM_Circulaire)this.ParentForm).refreshNbAcces(nbAcces);
    
            }
        }


        /// <summary>
        /// The designer attaches this handler to both CellClick and CellContentClick.
        /// </summary>
        private void dataGridViewInfoConfig_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            this.calculAndRefreshNbAcces();

        }

        /// <summary>
        /// Unlike the colouring in refresh_table, this test ignores angleRotation and rejects any
        /// exterior length of 2.2 or more.
        /// </summary>
        public bool isFM_ok()
        {
            if (((InfoConfigMaille)this.dataGridViewInfoConfig.CurrentRow.DataBoundItem).longueurFMExterieur < 2.2)
                return true;
            else
                return false;
        }



        /// <summary>
        /// Uses the same 0.15f threshold as refresh_table, but applies it whatever angleRotation
        /// is.
        /// </summary>
        public bool isFM_int_ok()
        {
            if (((InfoConfigMaille)this.dataGridViewInfoConfig.CurrentRow.DataBoundItem).longueurFMInterieur >= 0.15f)
                return true;
            else
                return false;
        }

        public bool isDistanceFacade_ok()
        {
            // && binds tighter than ||, so the test passes for any distance when typeGC is "GC
            // Ext./Int." and otherwise only when the distance is at most 20.
            if (((InfoConfigMaille)this.dataGridViewInfoConfig.CurrentRow.DataBoundItem).distanceMontantFacade <= 20 && om_Circulaire.typeGC != "GC Ext./Int." ||
                om_Circulaire.typeGC == "GC Ext./Int.")
                return true;
            else
                return false;
        }

        /// <summary>
        /// Renvoi la longueur de la maille sélectionné par l'utilisateur
        /// </summary>
        /// <returns></returns>
        internal double getLongueurMaille()
        {
            // Under a comma culture, for example, "2.5" becomes "2,5" and parses to 2.5; a
            // non-numeric nomMaille throws FormatException.
            return (double)Convert.ToDecimal(((InfoConfigMaille)this.dataGridViewInfoConfig.CurrentRow.DataBoundItem).nomMaille.Replace(".", Separateur).Replace(",",Separateur));
        }
    }
}
