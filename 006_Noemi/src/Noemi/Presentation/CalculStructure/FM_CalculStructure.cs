using System;
using System.Resources;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Metier.CalculStructure;

namespace Noemi.Presentation.CalculStructure
{
    /// <summary>
    /// Operation on structures: the column's counts are the sum and difference of other columns
    /// ("A+B-C"), or their maximum ("A,B,C"), optionally keeping only positive or only negative
    /// results. The columns are named by their letter.
    /// </summary>
    public partial class FM_CalculStructure : Form
    {
        private ResourceManager maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
        private om_CalculStructure myStructure;
        private om_Liste maListe;

        public FM_CalculStructure(om_CalculStructure myStructure, om_Liste maListe)
        {
            InitializeComponent();
            Utilitaires.ToolBox.initSocieteForm(this);
            this.myStructure = myStructure;
            this.maListe = maListe;

            // The other columns that hold parts can be operands.
            foreach (om_Structure s in maListe.MesStructures)
            {
                if (s != myStructure && !s.ListeVide)
                {
                    lb_Structures.Items.Add(s.idStructure + " : " + s.NomMateriel + " " + s.Commentaire);
                }
            }

            rb_Max.Checked = myStructure.operationChoisi == om_CalculStructure.typeOperation.max;
            rb_Operation.Checked = !rb_Max.Checked;
            tb_Operation.Text = rb_Max.Checked ? myStructure.maxCalcul.getString() : myStructure.operation.getString();
            cbb_Filtrage.SelectedIndex = (int)myStructure.FiltrageValeurs;
        }

        private void rb_Max_CheckedChanged(object sender, EventArgs e)
        {
            tb_Operation.Text = rb_Max.Checked ? myStructure.maxCalcul.getString() : myStructure.operation.getString();
        }

        /// <summary>
        /// Reads the formula into the chosen list. Every name must be another column of the list;
        /// the operands then leave the total of the list (majOperation).
        /// </summary>
        private void bt_Valider_Click(object sender, EventArgs e)
        {
            Operation nouvelle = new Operation();
            nouvelle.createListeWithString(tb_Operation.Text.Replace(" ", ""), maListe.MesStructures);
            foreach (ElementOperation eo in nouvelle)
            {
                if (eo.structure == null || eo.structure == myStructure)
                {
                    MessageBox.Show(maRM.GetString("Erreur") + " : " + tb_Operation.Text, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }
            }

            // The columns of the previous formula count in the total again.
            Operation ancienne = myStructure.operationChoisi == om_CalculStructure.typeOperation.max ? myStructure.maxCalcul : myStructure.operation;
            foreach (ElementOperation eo in ancienne)
            {
                if (eo.structure != null)
                {
                    eo.structure.isOnTotalStruct = true;
                }
            }

            if (rb_Max.Checked)
            {
                myStructure.operationChoisi = om_CalculStructure.typeOperation.max;
                myStructure.maxCalcul = nouvelle;
            }
            else
            {
                myStructure.operationChoisi = om_CalculStructure.typeOperation.operation;
                myStructure.operation = nouvelle;
            }
            myStructure.FiltrageValeurs = (om_CalculStructure.TypeFiltrage)cbb_Filtrage.SelectedIndex;
            myStructure.majOperation(maListe);

            DialogResult = DialogResult.OK;
            Close();
        }

        private void bt_Annuler_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            Close();
        }
    }
}
