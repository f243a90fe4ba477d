/*
 * Lists the degagement entries recorded in the owning ENT_Automatique's structure and removes the
 * one the user picks. On load it pairs consecutive flagged bays from degagementMaille and decodes
 * each entry's type code from hauteurDegagement. It fills the combo with bay labels and listType
 * with the matching type texts, index for index. Removing parses the first bay number back out of
 * the selected label and clears that pair's flags, heights and order entries. It then rebuilds
 * OrdreMailles from tempNUPValue and updates the owner's counters and buttons, editing the owner's
 * structure and controls directly before closing.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Reflection;
using System.Resources;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Properties;
using Noemi.Utilitaires;

namespace Noemi.Presentation
{
    public class ENT_SupprDegagement : Form
    {
        /// <summary>
        /// Supplies the "Mailles" prefix both when labels are built and when they are parsed back
        /// in BT_Supprimer_Click, so both sides must read the same resource.
        /// </summary>
        private readonly ResourceManager maRM;
        /// <summary>
        /// Owning form; every change made here lands in its uneStructure and its controls.
        /// </summary>
        private ENT_Automatique Ent_Auto;
        private IContainer components;
        private GroupBox gb_Emplacement;
        private ComboBox cbb_Mailles;
        private Label label1;
        private GroupBox gb_TypeFranchissement;
        private Button BT_Supprimer;
        private Button BT_Annuler;
        private Label lbl_Type;
        /// <summary>
        /// Parallel to the combo's items, so SelectedIndex picks the matching type text.
        /// </summary>
        private List<string> listType = new List<string>();

        public ENT_SupprDegagement(ENT_Automatique unForm)
        {
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            
            InitializeComponent();

            Noemi.Utilitaires.ToolBox.initSocieteForm(this);

            Ent_Auto = unForm;
        }

        private void Fm_SupprDegagement_Load(object sender, EventArgs e)
        {
            List<string> listMailles = new List<string>();
            int index = 0;
            int type1;
            string[] typeMaille = new string[] { "0 m 35", "0 m 50", "0 m 70", "1 m 00", "1 m 50", "1 m 80", "2 m 00", "2 m 50", "3 m 00" };
            string[] typeDiago = new string[]
            {
                 maRM.GetString("MoiseDiago"),
                 "Poutrelle 540 GALVA",
                 maRM.GetString("Poutre")+" 4,00M",
                 maRM.GetString("Poutre")+" 5,00M",
                 maRM.GetString("Poutre")+" 6,00M"
            };
            ArrayList listMailleDegag = new ArrayList();
            ArrayList listTypeMailleDegag = new ArrayList();
            List<float> listHauteur = new List<float>();
            string type;

            // Flagged bays are collected in order, so each degagement occupies two consecutive
            // entries of both lists; bays 3 and 4 flagged give entries 3 and 4.
            for (int i = 0; i < Ent_Auto.uneStructure.degagementMaille.Length - 1; i++)
            {
                if (Ent_Auto.uneStructure.degagementMaille[i])
                {
                    listMailleDegag.Add(i + 1);
                    listTypeMailleDegag.Add(Ent_Auto.uneStructure.OrdreMailles[i] - 1);
                }
            }

            for (int i = 0; i < Ent_Auto.uneStructure.hauteurDegagement.Length; i++)
            {
                // An entry above 1000 is taken as a marker, and the entry that follows it is kept
                // as that degagement's type code.
                if (Ent_Auto.uneStructure.hauteurDegagement[i] > 1000)
                {
                    listHauteur.Add(Ent_Auto.uneStructure.hauteurDegagement[i + 1]);
                }
            }

            type1 = 0;
            type = string.Empty;

            // The loop count comes from the owner's label text, not from the lists built above.
            for (int i = 0; i < int.Parse(Ent_Auto.lb_NbDegagement.Text); i++)
            {
                type1 = (int)listHauteur[i];

                // A code below 10 indexes typeDiago directly; otherwise the tens digit picks the
                // item and MoiseDiago is appended, so 23 gives typeDiago[2] plus " + " and
                // MoiseDiago.
                if (type1 < 10)
                    type = typeDiago.GetValue(type1).ToString();
                else
                    type = typeDiago.GetValue(type1 / 10) + " + " + maRM.GetString("MoiseDiago");

                listMailles.Add(maRM.GetString("Mailles") + " " + listMailleDegag[index] + " - " + listMailleDegag[index + 1]);
                listType.Add(type + "      " + typeMaille.GetValue((int)listTypeMailleDegag[index]) + " - " + typeMaille.GetValue((int)listTypeMailleDegag[index + 1]));

                // Steps over the pair just used.
                index += 2;
            }

            this.cbb_Mailles.DataSource = listMailles;
            lbl_Type.Text = listType[0];
        }

        private void cbb_Mailles_SelectedIndexChanged(object sender, EventArgs e)
        {
            lbl_Type.Text = listType[this.cbb_Mailles.SelectedIndex];
        }

        private void BT_Annuler_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void BT_Supprimer_Click(object sender, EventArgs e)
        {
            // For "Mailles 3 - 4" the parse yields 3, since int.Parse accepts the surrounding
            // spaces, and debut becomes 2.
            int end = maRM.GetString("Mailles").Length;
            // The selected text is the "Mailles" resource string, a space, then the bay number, so
            // the text after the prefix, up to the dash, holds the first bay number, whatever its
            // number of digits. The result is a zero-based index.
            int debut = int.Parse(this.cbb_Mailles.SelectedValue.ToString().Substring(end).Split('-')[0]) - 1;
            int nbCheckDegag = 0;
            int cpt = 0;

            // DEGAGEMENT Désactivation du degagements
            Ent_Auto.uneStructure.degagementMaille[debut] = false;
            Ent_Auto.uneStructure.degagementMaille[debut + 1] = false;

            // DEGAGEMENT Remise à 0.0f de la valeur du degagement
            Ent_Auto.uneStructure.hauteurDegagement[debut - 1] = 0.0f;
            // Three entries are cleared, including the one just before the pair.
            Ent_Auto.uneStructure.hauteurDegagement[debut] = 0.0f;
            Ent_Auto.uneStructure.hauteurDegagement[debut + 1] = 0.0f;

            // DEGAGEMENT Remise à 0 l'ordre du degagement
            Ent_Auto.uneStructure.OrdreDegag[debut] = 0;
            Ent_Auto.uneStructure.OrdreDegag[debut + 1] = 0;

            // DEGAGEMENT Diminution de la numeration de pose
            Ent_Auto.uneStructure.NUPValueD[Ent_Auto.uneStructure.OrdreMailles[debut] - 1] -= 1;
            // This reads OrdreMailles before the loop below rebuilds it, so it must stay ahead of
            // that loop.
            Ent_Auto.uneStructure.NUPValueD[Ent_Auto.uneStructure.OrdreMailles[debut + 1] - 1] -= 1;

            // DEGAGEMENT Recherche du nombre de degagement à true
            for (int i = 0; i < Ent_Auto.uneStructure.degagementMaille.Length - 1; i++)
            {
                // The count is taken after this pair's flags were cleared and excludes the last
                // element.
                if (Ent_Auto.uneStructure.degagementMaille[i])
                    nbCheckDegag++;
            }

            // DEGAGEMENT Suppression de l'ordre des modules
            for (int i = 0; i < 9; i++)
            {
                // Writes type number i+1 into tempNUPValue[i] consecutive slots; with tempNUPValue
                // {2,1,...}, slots 0 and 1 get 1 and slot 2 gets 2, unless OrdreDegag at that slot
                // is still nonzero, which writes 0 instead.
                for (int j = 0; j < Ent_Auto.uneStructure.tempNUPValue[i]; j++)
                {
                    if (Ent_Auto.uneStructure.OrdreDegag[cpt] != 0)
                        Ent_Auto.uneStructure.OrdreMailles[cpt] = 0;
                    else
                        Ent_Auto.uneStructure.OrdreMailles[cpt] = i + 1;
                    cpt++;
                }
            }

            // DEGAGEMENT Suppression du dernier module inutile
            Ent_Auto.uneStructure.OrdreMailles[Ent_Auto.uneStructure.OrdreMailles.Length - 1] = -1;

            // DEGAGEMENT Si aucun degagement désactivation de celui-ci
            if (nbCheckDegag == 0)
            {
                Ent_Auto.uneStructure.isDegagement = false;
            }

            // DEGAGEMENT Remise de l'Ordre des modules tels quels
            for (int i = 0; i < Ent_Auto.uneStructure.OrdreMailles.Length - 2; i++)
            {
                // Slots still flagged get their saved OrdreDegag value back over the rebuilt one.
                if (Ent_Auto.uneStructure.degagementMaille[i])
                    Ent_Auto.uneStructure.OrdreMailles[i] = Ent_Auto.uneStructure.OrdreDegag[i];
            }

            // DEGAGEMENT Baisse du compteur de degagement
            Ent_Auto.uneStructure.NbDegagements--;
            // The label is kept in step with NbDegagements, and the test below reads the label.
            Ent_Auto.lb_NbDegagement.Text = (int.Parse(Ent_Auto.lb_NbDegagement.Text) - 1).ToString();

            // DEGAGEMENT Si aucun degagement disable des TY les bouttons du dégagement
            if (Ent_Auto.lb_NbDegagement.Text.Equals("0"))
            {
                Ent_Auto.bt_SupprDegagem.Enabled = false;
                Ent_Auto.bt_VoirDegagem.Enabled = false;
                Ent_Auto.uneStructure.isDegagement = false;

                for (int i = 0; i < Ent_Auto.uneStructure.degagementMaille.Length; i++)
                {
                    Ent_Auto.uneStructure.degagementMaille[i] = false;
                }

                foreach (object unChamp in Ent_Auto.pan_mailles.Controls)
                {
                    // Each control of pan_mailles is treated as a NumericUpDown; any positive
                    // value re-enables BT_Degagement.
                    if (((NumericUpDown)unChamp).Value > 0)
                        Ent_Auto.BT_Degagement.Enabled = true;
                }
            }
            else
            {
                int maillesSuite = 0;

                for (int i = 0; i < Ent_Auto.uneStructure.degagementMaille.Length - 1; i++)
                {
                    // A flagged bay resets the run to -1, so after a flagged bay four unflagged
                    // entries are needed to reach 3, while at the start three suffice.
                    if (!Ent_Auto.uneStructure.degagementMaille[i])
                        maillesSuite++;
                    else
                        maillesSuite = -1;

                    if (maillesSuite == 3)
                        Ent_Auto.BT_Degagement.Enabled = true;
                }
            }

            // DEGAGEMENT Diminution du nombre de type des différentes moise diago
            if (lbl_Type.Text.Contains(maRM.GetString("Poutre") + " 4,00M"))
            {
                // The type is read from lbl_Type, which shows the selected entry; MoiseDiago and
                // Poutrelle 540 alone change no counter here.
                Ent_Auto.uneStructure.NbPoutre400--;
            }
            else if (lbl_Type.Text.Contains(maRM.GetString("Poutre") + " 5,00M"))
            {
                Ent_Auto.uneStructure.NbPoutre500--;
            }
            else if (lbl_Type.Text.Contains(maRM.GetString("Poutre") + " 6,00M"))
            {
                Ent_Auto.uneStructure.NbPoutre600--;
            }

            // Called only after all the structure changes above.
            Ent_Auto.BloquerNUP();

            if (Ent_Auto.uneStructure.isOrdreMaille)
            {
                // Set only when isOrdreMaille is already true.
                Ent_Auto.uneStructure.isModifiedOrdreMaille = true;
            }

            Close();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(ENT_SupprDegagement));
            this.gb_Emplacement = new GroupBox();
            this.cbb_Mailles = new ComboBox();
            this.label1 = new Label();
            this.gb_TypeFranchissement = new GroupBox();
            this.lbl_Type = new Label();
            this.BT_Supprimer = new Button();
            this.BT_Annuler = new Button();
            this.gb_Emplacement.SuspendLayout();
            this.gb_TypeFranchissement.SuspendLayout();
            this.SuspendLayout();
            // 
            // gb_Emplacement
            // 
            this.gb_Emplacement.BackColor = Color.Transparent;
            this.gb_Emplacement.Controls.Add(this.cbb_Mailles);
            this.gb_Emplacement.Controls.Add(this.label1);
            resources.ApplyResources(this.gb_Emplacement, "gb_Emplacement");
            this.gb_Emplacement.Name = "gb_Emplacement";
            this.gb_Emplacement.TabStop = false;
            // 
            // cbb_Mailles
            // 
            this.cbb_Mailles.DropDownStyle = ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_Mailles, "cbb_Mailles");
            this.cbb_Mailles.FormattingEnabled = true;
            this.cbb_Mailles.Name = "cbb_Mailles";
            this.cbb_Mailles.SelectedIndexChanged += new EventHandler(this.cbb_Mailles_SelectedIndexChanged);
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // gb_TypeFranchissement
            // 
            this.gb_TypeFranchissement.BackColor = Color.Transparent;
            this.gb_TypeFranchissement.Controls.Add(this.lbl_Type);
            resources.ApplyResources(this.gb_TypeFranchissement, "gb_TypeFranchissement");
            this.gb_TypeFranchissement.Name = "gb_TypeFranchissement";
            this.gb_TypeFranchissement.TabStop = false;
            // 
            // lbl_Type
            // 
            resources.ApplyResources(this.lbl_Type, "lbl_Type");
            this.lbl_Type.Name = "lbl_Type";
            // 
            // BT_Supprimer
            // 
            this.BT_Supprimer.BackColor = Color.White;
            resources.ApplyResources(this.BT_Supprimer, "BT_Supprimer");
            this.BT_Supprimer.Name = "BT_Supprimer";
            this.BT_Supprimer.UseVisualStyleBackColor = false;
            this.BT_Supprimer.Click += new EventHandler(this.BT_Supprimer_Click);
            // 
            // BT_Annuler
            // 
            this.BT_Annuler.BackColor = Color.White;
            resources.ApplyResources(this.BT_Annuler, "BT_Annuler");
            this.BT_Annuler.Image = Resources.annuler_16;
            this.BT_Annuler.Name = "BT_Annuler";
            this.BT_Annuler.UseVisualStyleBackColor = false;
            this.BT_Annuler.Click += new EventHandler(this.BT_Annuler_Click);
            // 
            // ENT_SupprDegagement
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.BT_Annuler);
            this.Controls.Add(this.BT_Supprimer);
            this.Controls.Add(this.gb_TypeFranchissement);
            this.Controls.Add(this.gb_Emplacement);
            this.FormBorderStyle = FormBorderStyle.FixedToolWindow;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ENT_SupprDegagement";
            this.ShowInTaskbar = false;
            this.Load += new EventHandler(this.Fm_SupprDegagement_Load);
            this.gb_Emplacement.ResumeLayout(false);
            this.gb_Emplacement.PerformLayout();
            this.gb_TypeFranchissement.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
