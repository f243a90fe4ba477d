/*
 * Lets the user choose, level by level, a console size of none, 30, 50, 70 or 100 on each of four
 * sides named I, E, G and D of the owning ENT_Automatique form's structure, and keeps that form's
 * per-size counters in step. The load handler works out the level count from the height text box,
 * then either takes the structure's per-side arrays or starts zeroed ones. A counter cpt, moved by
 * the previous and next buttons, picks which slot of each array the four combo boxes show. Each
 * user pick goes through CBB_SelectedIndexChanged, which lowers the counter of the size held
 * before, raises the counter of the new size and stores the new size, while Maj_CBB shows a
 * level's stored sizes with the handlers detached so no counter moves. Validating writes the
 * arrays back and sets isConsole and isOrdreConsole; cancelling puts isOrdreConsole back to its
 * value at load.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Resources;
using System.Windows.Forms;
using Noemi.Utilitaires;

namespace Noemi.Presentation
{
    public partial class ENT_Consoles : Form
    {
        /// <summary>
        /// Reads the translated strings used here, the none entry, the info message and its
        /// caption, from the Noemi.MesTraductions resources.
        /// </summary>
        ResourceManager maRM;

        /// <summary>
        /// Owning form: its structure receives the arrays and flags, and its numeric counters are
        /// kept in step with the picks made here.
        /// </summary>
        private ENT_Automatique Ent_Auto;
        /// <summary>
        /// Number of levels, counted in the load handler from the height; stays 0 until then.
        /// </summary>
        private int nb_Niveau;
        /// <summary>
        /// Current level, 1-based; slot cpt - 1 of each console array belongs to it.
        /// </summary>
        private int cpt = 1;
        /// <summary>
        /// Combo index of the size held before a change; being a field, it keeps its last value
        /// when the stored size matches none of 30, 50, 70 or 100.
        /// </summary>
        private int tempSelectedIndex;
        /// <summary>
        /// Value of isOrdreConsole at load, restored by Cancel because the load handler sets the
        /// flag to false.
        /// </summary>
        private bool tempOrdreConsole;

        /// <summary>
        /// One slot per level holding 0 or a size among 30, 50, 70 and 100; when taken from the
        /// structure these are the same array objects, so picks write straight into the structure's
        /// arrays.
        /// </summary>
        private float[] ConsoleI;
        private float[] ConsoleE;
        private float[] ConsoleG;
        private float[] ConsoleD;

        /// <summary>
        /// Separate lists per combo box: combos bound to one shared list on the same binding
        /// context would share a current position and move together.
        /// </summary>
        private List<string> CbbConsoleI;
        private List<string> CbbConsoleE;
        private List<string> CbbConsoleG;
        private List<string> CbbConsoleD;

        /// <summary>
        /// InitializeComponent never assigns it, so it stays null and the Dispose check skips it.
        /// </summary>
        private System.ComponentModel.IContainer components = default(System.ComponentModel.IContainer);
        private Button BT_ValiderConsole;
        private Button BT_AnnulerConsole;
        private Button BT_SuivantConsole;
        private Button BT_PrecedentConsole;
        private Label lbl_TextNiveau;
        private Label lbl_NiveauActuel;
        private Label lbl_Sep;
        private Label lbl_NbNiveau;
        private PictureBox pictureBox1;
        private ComboBox cbb_ConsoleI;
        private ComboBox cbb_ConsoleG;
        private ComboBox cbb_ConsoleD;
        private ComboBox cbb_ConsoleE;
        private GroupBox groupBox1;
        private Label label4;
        private Label label3;
        private Label label2;
        private Label label1;

        public ENT_Consoles(ENT_Automatique EntAuto)
        {
            // Must exist before InitialisationComboBox, which reads the none entry from it.
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            InitializeComponent();
            ToolBox.initSocieteForm(this);
            Ent_Auto = EntAuto;
            // Runs after InitializeComponent so the combo boxes exist to bind.
            InitialisationComboBox();
        }

        /// <summary>
        /// Binds each combo box to its own list whose position n maps to none, 30, 50, 70, 100;
        /// PutConsole, SetIndex, FindNUP and the reverse mapping in CBB_SelectedIndexChanged all
        /// rely on this order.
        /// </summary>
        private void InitialisationComboBox()
        {
			CbbConsoleI = new List<string> { maRM.GetString("Aucune"), "30", "50", "70", "100" };
			CbbConsoleE = new List<string> { maRM.GetString("Aucune"), "30", "50", "70", "100" };
			CbbConsoleG = new List<string> { maRM.GetString("Aucune"), "30", "50", "70", "100" };
			CbbConsoleD = new List<string> { maRM.GetString("Aucune"), "30", "50", "70", "100" };

            // Detached while binding, since setting DataSource can change the selection and fire
            // the handler before the load handler has created the console arrays, and indexing
            // them would then throw.
            cbb_ConsoleI.SelectedIndexChanged -= new EventHandler(cbbI_SelectedIndexChanged);
            cbb_ConsoleE.SelectedIndexChanged -= new EventHandler(cbbE_SelectedIndexChanged);
            cbb_ConsoleG.SelectedIndexChanged -= new EventHandler(cbbG_SelectedIndexChanged);
            cbb_ConsoleD.SelectedIndexChanged -= new EventHandler(cbbD_SelectedIndexChanged);

            cbb_ConsoleI.DataSource = CbbConsoleI;
            cbb_ConsoleE.DataSource = CbbConsoleE;
            cbb_ConsoleG.DataSource = CbbConsoleG;
            cbb_ConsoleD.DataSource = CbbConsoleD;

            cbb_ConsoleI.SelectedIndexChanged += new EventHandler(cbbI_SelectedIndexChanged);
            cbb_ConsoleE.SelectedIndexChanged += new EventHandler(cbbE_SelectedIndexChanged);
            cbb_ConsoleG.SelectedIndexChanged += new EventHandler(cbbG_SelectedIndexChanged);
            cbb_ConsoleD.SelectedIndexChanged += new EventHandler(cbbD_SelectedIndexChanged);
        }

        /// <summary>
        /// Decides the level count and the arrays the dialog edits, then shows level 1; it runs
        /// once, before the user can pick anything.
        /// </summary>
        private void Fm_Consoles_Load(System.Object sender, System.EventArgs e)
        {
            Ent_Auto.CalculCompteurAuventConsole();

            // Snapshot for Cancel, taken before the flag is cleared at the end of this method.
            if (Ent_Auto.uneStructure.isOrdreConsole)
            {
                tempOrdreConsole = true;
            }

            // float.Parse uses the current culture and throws on text that is not a number.
            float tb_H = float.Parse(Ent_Auto.tb_Hauteur.Text);
            int nb_ConsolesG = (int)(Ent_Auto.num_Console30G.Value + Ent_Auto.num_Console50G.Value + Ent_Auto.num_Console70G.Value + Ent_Auto.num_Console100G.Value);
            int nb_ConsolesI = (int)(Ent_Auto.num_Console30I.Value + Ent_Auto.num_Console50I.Value + Ent_Auto.num_Console70I.Value + Ent_Auto.num_Console100I.Value);
            int nb_ConsolesE = (int)(Ent_Auto.num_Console30E.Value + Ent_Auto.num_Console50E.Value + Ent_Auto.num_Console70E.Value + Ent_Auto.num_Console100E.Value);
            int nb_ConsolesD = (int)(Ent_Auto.num_Console30D.Value + Ent_Auto.num_Console50D.Value + Ent_Auto.num_Console70D.Value + Ent_Auto.num_Console100D.Value);

            // One level per 2 units of height, counting a remainder above 1.5: height 6 passes at
            // 6, 4 and 2 and stops at 0, so 3 levels; 1.5 gives 0 levels and 1.6 gives 1.
            while (tb_H > 1.5)
            {
                nb_Niveau++;
                tb_H = tb_H - 2;
            }

            // Any nonzero counter on the owner counts as consoles already present.
            if (nb_ConsolesG + nb_ConsolesI + nb_ConsolesE + nb_ConsolesD != 0)
            {
                Ent_Auto.uneStructure.isConsole = true;
            }

            if (Ent_Auto.uneStructure.isConsole)
            {
                // When isOrdreConsole is set, the structure's arrays are used as they stand;
                // otherwise Ent_Auto.Console() is called first.
                if (Ent_Auto.uneStructure.isOrdreConsole == false)
                {
                    Ent_Auto.Console();
                }

                ConsoleG = Ent_Auto.uneStructure.ConsoleG_cm;
                ConsoleI = Ent_Auto.uneStructure.ConsoleI_cm;
                ConsoleE = Ent_Auto.uneStructure.ConsoleE_cm;
                ConsoleD = Ent_Auto.uneStructure.ConsoleD_cm;

                // Handlers are detached inside Maj_CBB, so showing level 1 does not touch any
                // counter.
                Maj_CBB(cpt);
            }
            else
            {
                // One more slot than levels; only slots 0 to nb_Niveau - 1 are reached through cpt
                // - 1.
                ConsoleG = new float[nb_Niveau + 1];
                ConsoleI = new float[nb_Niveau + 1];
                ConsoleE = new float[nb_Niveau + 1];
                ConsoleD = new float[nb_Niveau + 1];

                // Shows none for level 1; the handlers are attached at this point, so any actual
                // change of selection goes through CBB_SelectedIndexChanged.
                cbb_ConsoleG.SelectedIndex = 0;
                cbb_ConsoleI.SelectedIndex = 0;
                cbb_ConsoleE.SelectedIndex = 0;
                cbb_ConsoleD.SelectedIndex = 0;
            }

            lbl_NbNiveau.Text = nb_Niveau.ToString();
            lbl_NiveauActuel.Text = cpt.ToString();

            // With a single level there is no next level to go to.
            if (nb_Niveau == 1)
            {
                BT_SuivantConsole.Enabled = false;
            }

            // Cleared so the next load of this dialog calls Ent_Auto.Console(), unless Validate
            // sets the flag or Cancel restores a true snapshot.
            Ent_Auto.uneStructure.isOrdreConsole = false;
        }

        /// <summary>
        /// Steps back one level; unlike the next button it does not check the owner's floor-level
        /// combo.
        /// </summary>
        private void BT_PrecedentConsole_Click(object sender, EventArgs e)
        {
            cpt -= 1;
            // Must stay equal to cpt: CBB_SelectedIndexChanged reads the level from this label,
            // while PutConsole writes slot cpt - 1.
            lbl_NiveauActuel.Text = cpt.ToString();

            // When isAuvent is set, the level cptAuvent + 1 gets its four combo boxes disabled and
            // every other level re-enables them.
            if (Ent_Auto.uneStructure.isAuvent == true)
            {
                if (cpt == Ent_Auto.cptAuvent + 1)
                {
                    cbb_ConsoleD.Enabled = false;
                    cbb_ConsoleE.Enabled = false;
                    cbb_ConsoleG.Enabled = false;
                    cbb_ConsoleI.Enabled = false;
                }
                else
                {
                    cbb_ConsoleD.Enabled = true;
                    cbb_ConsoleE.Enabled = true;
                    cbb_ConsoleG.Enabled = true;
                    cbb_ConsoleI.Enabled = true;
                }
            }

            // Level 1 is the first, so disabling here keeps cpt - 1 from going below slot 0.
            if (cpt == 1)
            {
                BT_PrecedentConsole.Enabled = false;
            }

            if (cpt != nb_Niveau)
            {
                BT_SuivantConsole.Enabled = true;
            }

            Maj_CBB(cpt);
        }

        private void BT_SuivantConsole_Click(object sender, EventArgs e)
        {
            // Moving forward is allowed only while the owner's floor-level combo has its first
            // entry selected; otherwise an information box is shown and cpt stays where it is.
            if (Ent_Auto.cbb_NiveauPlancher.SelectedIndex == 0)
            {
                cpt += 1;

                if (Ent_Auto.uneStructure.isAuvent == true)
                {
                    if (cpt == Ent_Auto.cptAuvent + 1)
                    {
                        cbb_ConsoleD.Enabled = false;
                        cbb_ConsoleE.Enabled = false;
                        cbb_ConsoleG.Enabled = false;
                        cbb_ConsoleI.Enabled = false;
                    }
                    else
                    {
                        cbb_ConsoleD.Enabled = true;
                        cbb_ConsoleE.Enabled = true;
                        cbb_ConsoleG.Enabled = true;
                        cbb_ConsoleI.Enabled = true;
                    }
                }

                lbl_NiveauActuel.Text = cpt.ToString();

                // The last level disables next, so cpt never goes past nb_Niveau.
                if (cpt == nb_Niveau)
                {
                    BT_SuivantConsole.Enabled = false;
                }

                if (cpt == 1)
                {
                    BT_PrecedentConsole.Enabled = false;
                }
                else
                {
                    BT_PrecedentConsole.Enabled = true;
                }

                Maj_CBB(cpt);
            }
            else
            {
                MessageBox.Show(maRM.GetString("InfoConsole"), maRM.GetString("PlancherH"), MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        /// <summary>
        /// Writes the four arrays to the structure and marks consoles as set and ordered, so the
        /// next load keeps these arrays instead of calling Ent_Auto.Console().
        /// </summary>
        private void BT_ValiderConsole_Click(object sender, EventArgs e)
        {
            Ent_Auto.uneStructure.ConsoleG_cm = ConsoleG;
            Ent_Auto.uneStructure.ConsoleI_cm = ConsoleI;
            Ent_Auto.uneStructure.ConsoleE_cm = ConsoleE;
            Ent_Auto.uneStructure.ConsoleD_cm = ConsoleD;

            Ent_Auto.uneStructure.isConsole = true;
            Ent_Auto.uneStructure.isOrdreConsole = true;

            Close();
        }

        /// <summary>
        /// Restores only isOrdreConsole to its load-time value before closing.
        /// </summary>
        private void BT_AnnulerConsole_Click(object sender, EventArgs e)
        {
            Ent_Auto.uneStructure.isOrdreConsole = tempOrdreConsole;
            Close();
        }

        /// <summary>
        /// The four handlers differ only in the array and the side letter they pass on.
        /// </summary>
        private void cbbG_SelectedIndexChanged(object sender, EventArgs e)
        {
            int index = ((ComboBox)sender).SelectedIndex;
            CBB_SelectedIndexChanged(ConsoleG, index, "G");
        }

        private void cbbI_SelectedIndexChanged(object sender, EventArgs e)
        {
            int index = ((ComboBox)sender).SelectedIndex;
            CBB_SelectedIndexChanged(ConsoleI, index, "I");
        }

        private void cbbE_SelectedIndexChanged(object sender, EventArgs e)
        {
            int index = ((ComboBox)sender).SelectedIndex;
            CBB_SelectedIndexChanged(ConsoleE, index, "E");
        }

        private void cbbD_SelectedIndexChanged(object sender, EventArgs e)
        {
            int index = ((ComboBox)sender).SelectedIndex;
            CBB_SelectedIndexChanged(ConsoleD, index, "D");
        }

        /// <summary>
        /// Moves one unit from the previous size's counter to the new size's counter on the owner,
        /// then stores the new size. Example: at level 2, G holds 50 and the user picks index 4;
        /// num_Console50G drops by 1, num_Console100G rises by 1, and ConsoleG[1] becomes 100.
        /// </summary>
        private void CBB_SelectedIndexChanged(float[] Console, int index, string orientation)
        {
            NumericUpDown nup = new NumericUpDown();

            // The level is read from the label; a label of 0 skips the decrement.
            if (lbl_NiveauActuel.Text != "0")
            {
                // A stored 0 means no console, so there is no counter to lower.
                if (Console[(int.Parse(lbl_NiveauActuel.Text)) - 1] != 0)
                {
                    if (Console[(int.Parse(lbl_NiveauActuel.Text)) - 1] == 30)
                    {
                        tempSelectedIndex = 1;
                    }
                    else if (Console[(int.Parse(lbl_NiveauActuel.Text)) - 1] == 50)
                    {
                        tempSelectedIndex = 2;
                    }
                    else if (Console[(int.Parse(lbl_NiveauActuel.Text)) - 1] == 70)
                    {
                        tempSelectedIndex = 3;
                    }
                    else if (Console[(int.Parse(lbl_NiveauActuel.Text)) - 1] == 100)
                    {
                        tempSelectedIndex = 4;
                    }

                    nup = FindNUP(tempSelectedIndex, orientation);

                    // The owner's counter is changed through Invoke, which runs SetProperty on the
                    // thread that owns Ent_Auto and waits for it; the NumericUpDown Value setter
                    // rejects results outside Minimum to Maximum.
                    Ent_Auto.Invoke(new SetPropertyDelegate(SetProperty), nup, "Value", nup.Value - 1);
                }
            }

            // For index 0, FindNUP returns a new unattached control, which the check below leaves
            // unchanged.
            nup = FindNUP(index, orientation);

            if (index != 0)
            {
                Ent_Auto.Invoke(new SetPropertyDelegate(SetProperty), nup, "Value", nup.Value + 1);
            }

            // Stores the new size in slot cpt - 1 of the same array that was read above.
            PutConsole(index, Console);
        }

        /// <summary>
        /// Shows the stored sizes of a level; the handlers are detached so these programmatic
        /// selections neither move the owner's counters nor rewrite the arrays. The parameter hides
        /// the field cpt.
        /// </summary>
        private void Maj_CBB(int cpt)
        {
            cbb_ConsoleG.SelectedIndexChanged -= new EventHandler(cbbG_SelectedIndexChanged);
            cbb_ConsoleI.SelectedIndexChanged -= new EventHandler(cbbI_SelectedIndexChanged);
            cbb_ConsoleE.SelectedIndexChanged -= new EventHandler(cbbE_SelectedIndexChanged);
            cbb_ConsoleD.SelectedIndexChanged -= new EventHandler(cbbD_SelectedIndexChanged);

            SelectIndexCBB(ConsoleG[cpt - 1], "G");
            SelectIndexCBB(ConsoleI[cpt - 1], "I");
            SelectIndexCBB(ConsoleE[cpt - 1], "E");
            SelectIndexCBB(ConsoleD[cpt - 1], "D");

            cbb_ConsoleG.SelectedIndexChanged += new EventHandler(cbbG_SelectedIndexChanged);
            cbb_ConsoleI.SelectedIndexChanged += new EventHandler(cbbI_SelectedIndexChanged);
            cbb_ConsoleE.SelectedIndexChanged += new EventHandler(cbbE_SelectedIndexChanged);
            cbb_ConsoleD.SelectedIndexChanged += new EventHandler(cbbD_SelectedIndexChanged);
        }

        /// <summary>
        /// Writes the size for index into slot cpt - 1, using the field cpt; an index outside 0 to
        /// 4, such as -1 when nothing is selected, leaves the slot unchanged.
        /// </summary>
        private void PutConsole(int index, float[] Console)
        {
            if (index == 0)
            {
                Console[cpt - 1] = 0;
            }
            else if (index == 1)
            {
                Console[cpt - 1] = 30;
            }
            else if (index == 2)
            {
                Console[cpt - 1] = 50;
            }
            else if (index == 3)
            {
                Console[cpt - 1] = 70;
            }
            else if (index == 4)
            {
                Console[cpt - 1] = 100;
            }
        }

        /// <summary>
        /// Routes a side letter to its combo box; an unknown letter does nothing.
        /// </summary>
        private void SelectIndexCBB(float value, string orientation)
        {
            if (orientation == "G")
            {
                SetIndex(cbb_ConsoleG, value);
            }
            else if (orientation == "I")
            {
                SetIndex(cbb_ConsoleI, value);
            }
            else if (orientation == "E")
            {
                SetIndex(cbb_ConsoleE, value);
            }
            else if (orientation == "D")
            {
                SetIndex(cbb_ConsoleD, value);
            }
        }

        /// <summary>
        /// Inverse of PutConsole; a value other than 0, 30, 50, 70 or 100 leaves the selection as
        /// it was.
        /// </summary>
        private void SetIndex(ComboBox console, float value)
        {
			if (value == 0)
			{
				console.SelectedIndex = 0;
			}
			else if (value == 30)
			{
				console.SelectedIndex = 1;
			}
			else if (value == 50)
			{
				console.SelectedIndex = 2;
			}
			else if (value == 70)
			{
				console.SelectedIndex = 3;
			}
			else if (value == 100)
			{
				console.SelectedIndex = 4;
			}
		}

		/// <summary>
		/// Signature matching SetProperty so it can be passed to Control.Invoke.
		/// </summary>
		private delegate void SetPropertyDelegate(Object ctl, string objName, Object newValue);
        /// <summary>
        /// Sets a public property by name through reflection; a name with no such property is
        /// ignored.
        /// </summary>
        public void SetProperty(Object ctl, string propName, Object newValue)
        {
            PropertyInfo p = ctl.GetType().GetProperty(propName);

            if (p != null)
            {
                p.SetValue(ctl, newValue, null);
            }
        }

        /// <summary>
        /// Maps a side letter and combo index to the owner's counter for that size; index 0, an
        /// index above 4 or an unknown letter yields a fresh NumericUpDown that belongs to no form.
        /// </summary>
        private NumericUpDown FindNUP(int index, string orientation)
        {
            NumericUpDown nup = new NumericUpDown();

            if (orientation == "G")
            {
                if (index == 1)
                    nup = Ent_Auto.num_Console30G;
                else if (index == 2)
                    nup = Ent_Auto.num_Console50G;
                else if (index == 3)
                    nup = Ent_Auto.num_Console70G;
                else if (index == 4)
                    nup = Ent_Auto.num_Console100G;
            }
            else if (orientation == "I")
            {
                if (index == 1)
                    nup = Ent_Auto.num_Console30I;
                else if (index == 2)
                    nup = Ent_Auto.num_Console50I;
                else if (index == 3)
                    nup = Ent_Auto.num_Console70I;
                else if (index == 4)
                    nup = Ent_Auto.num_Console100I;
            }
            else if (orientation == "E")
            {
                if (index == 1)
                    nup = Ent_Auto.num_Console30E;
                else if (index == 2)
                    nup = Ent_Auto.num_Console50E;
                else if (index == 3)
                    nup = Ent_Auto.num_Console70E;
                else if (index == 4)
                    nup = Ent_Auto.num_Console100E;
            }
            else if (orientation == "D")
            {
                if (index == 1)
                    nup = Ent_Auto.num_Console30D;
                else if (index == 2)
                    nup = Ent_Auto.num_Console50D;
                else if (index == 3)
                    nup = Ent_Auto.num_Console70D;
                else if (index == 4)
                    nup = Ent_Auto.num_Console100D;
            }

            return nup;
        }
    }
}
