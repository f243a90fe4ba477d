using System;
using System.ComponentModel;
using System.Globalization;
using System.Resources;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Utilitaires;

namespace Noemi.Presentation
{
    /// <summary>
    /// Automatic mode of the first Alsazo (old files): the form's state, its construction and the
    /// event handlers its designer wires.
    /// </summary>
    public partial class ENT_Automatique : System.Windows.Forms.Form
    {
        #region Attributs

        private IContainer components = null;
        private ResourceManager maRM;

        /// <summary>Structure edited by the form; the ENT_* dialogs work on it too.</summary>
        internal om_Alsazo uneStructure;
        private om_Alsazo StructureTemp;

        // Deck height, in m.
        private float hauteur;
        // Length of the scaffold (sum of the bays), in m.
        private float longueur;
        // Deck heights reachable with the wheels just below and just above the height asked.
        private decimal hauteurInf;
        private decimal hauteurSup;
        // Total number of bays.
        internal int nbMailles;

        // True once the form is loaded: changes then count as edits of the user.
        private bool charge;
        // True while the bay and bracket counts of a saved structure are being loaded.
        private bool chargementDegag;
        // Level of the canopy among the bracket levels (CalculCompteurAuventConsole).
        internal int cptAuvent;
        private bool fmEtendu;
        // Value of the count being edited when it got the focus.
        private decimal SavedNUPValue;

        private string Separateur = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;

        // Same dimensions as the Volume form: height of the base spigot, of the facade departure
        // and of the base.
        private const float ht_maneton = 0.03f;
        private const float val_DP = 0.085f;
        private const float val_base = 0.25f;

        #endregion

        #region Constructeur

        public ENT_Automatique(om_Alsazo structure)
        {
            maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            InitializeComponent();
            ToolBox.initSocieteForm(this);
            uneStructure = structure;

            InitialisationComboBox();
            remplirLargeursStab();
            // A new structure starts from its own values (index 0 of each list), then from the
            // defaults initParam gives.
            hauteur = uneStructure.HauteurPlancher;
            MaJHauteurStab();
            Chargement_Structure();
            if (!uneStructure.loaded)
            {
                initParam();
            }

            hauteur = uneStructure.HauteurPlancher;
            nbMailles = CalculNbMailles();
            afficherHauteur();
            CheckIfOneStabChecked();
            charge = true;
        }

        #endregion

        #region Méthodes

        /// <summary>
        /// Number of bracket levels: one every 2 m under the deck (same count as Console()).
        /// </summary>
        private int Nb_Niveau()
        {
            int nb = 0;
            for (float i = hauteur; i > 0.5; i -= 2)
            {
                nb++;
            }
            return nb;
        }

        /// <summary>
        /// Fills the lists the designer leaves empty, with the same entries as the Volume form
        /// where the two forms share a list.
        /// </summary>
        private void InitialisationComboBox()
        {
            cbb_TrappeAcces.Items.AddRange(new object[] { "Panatrap", maRM.GetString("Trappe") });
            // Widths of the structure, as Enregistrement_Structure reads them.
            cbb_LargeurMaille.Items.AddRange(new object[] { "0,70", "1,00", "1,50", "2,00", "2,50", "3,00" });
            cbb_TypeGC.Items.AddRange(new object[] { maRM.GetString("GCMoiseGCMontage"), maRM.GetString("GCMoiseEPI"), maRM.GetString("GCPresto"), maRM.GetString("GCMDS") });
            cbb_NiveauPlancher.Items.AddRange(new object[] { maRM.GetString("PlancherTN"), maRM.GetString("PlancherH") });
            cbb_Goupilles.Items.AddRange(new object[] { maRM.GetString("Aucun"), maRM.GetString("Goupilles"), maRM.GetString("Boulons") });
            cbb_Diagonales.Items.AddRange(new object[] { maRM.GetString("Exterieures"), "Ext. / Int." });
            cbb_AmarrageRaccord.Items.AddRange(new object[] { maRM.GetString("Raccord1"), maRM.GetString("Raccord2") });
            cbb_AmarrageBache.SelectedIndexChanged -= new EventHandler(cbb_AmarrageBache_SelectedIndexChanged);
            cbb_AmarrageBache.Items.AddRange(new object[] { maRM.GetString("Aucun"), maRM.GetString("ADeterminer"), maRM.GetString("EchafNonBach"), maRM.GetString("EchafBach"), maRM.GetString("ECHAFilet") });
            cbb_AmarrageBache.SelectedIndexChanged += new EventHandler(cbb_AmarrageBache_SelectedIndexChanged);
            cbb_GardeCorps.Items.AddRange(new object[] { "GC Ext.", "GC Ext./Int." });
            cbb_TypeCsl.Items.AddRange(new object[] { maRM.GetString("ConsoleCharge"), maRM.GetString("ConsolesConf") });
            // Side of the pedestrian passage: outside, or inside (orientationPP 1).
            cbb_OrientationPP.Items.AddRange(new object[] { maRM.GetString("Exterieures"), maRM.GetString("Interieur") });
            // Every level, or one level in two.
            cbb_DiagoP.Items.AddRange(new object[] { "1/1", "1/2" });
            cbb_MoiseB.Items.AddRange(new object[] { "1/1", "1/2" });
            // Canopy pins and sheet, as LireFichierAuvent picks their blocks.
            cbb_EpingleAuvent.Items.AddRange(new object[] { "Epingles 212", "Epingles 220" });
            cbb_ToleAuvent.Items.AddRange(new object[] { "TOG", "Tolba" });
        }

        /// <summary>
        /// The stabiliser widths are the bay sizes.
        /// </summary>
        private void remplirLargeursStab()
        {
            foreach (ComboBox cbb in new[] { cbb_LargeurStabGauche, cbb_LargeurStabInterieur, cbb_LargeurStabExterieur, cbb_LargeurStabDroit })
            {
                cbb.Items.Clear();
                foreach (float taille in om_Alsazo.mailleSizes)
                {
                    cbb.Items.Add(taille.ToString("0.00"));
                }
            }
        }

        /// <summary>
        /// The stabilisers are fixed at a level: every 2 m from 2 m up to the deck height (2 m at
        /// least). The chosen level is kept while it still exists.
        /// </summary>
        private void MaJHauteurStab()
        {
            foreach (ComboBox cbb in new[] { cbb_HauteurStabGauche, cbb_HauteurStabInterieur, cbb_HauteurStabExterieur, cbb_HauteurStabDroit })
            {
                int index = cbb.SelectedIndex;
                cbb.Items.Clear();
                for (float h = 2; h <= Math.Max(hauteur, 2); h += 2)
                {
                    cbb.Items.Add(h.ToString("0.00"));
                }
                if (cbb.Items.Count > 0)
                {
                    cbb.SelectedIndex = (index >= 0 && index < cbb.Items.Count) ? index : cbb.Items.Count - 1;
                }
            }
        }

        /// <summary>
        /// Stabilisers cannot go with the pedestrian passage nor with the canopy, nor below the
        /// first level.
        /// </summary>
        private void CheckIfStabIsPossible()
        {
            bool possible = !cb_PassagePieton.Checked && !cb_Auvent.Checked && hauteur >= 2;
            gb_Stabilisateur.Enabled = possible;
            if (!possible)
            {
                cb_StabGauche.Checked = false;
                cb_StabInt.Checked = false;
                cb_StabExt.Checked = false;
                cb_StabDroite.Checked = false;
            }
        }

        /// <summary>
        /// A bay size with no bay can have neither access nor diagonal: their counts are emptied
        /// and locked. There can be no more of them than bays of that size.
        /// </summary>
        private void NbMailleChange(NumericUpDown numMaille, NumericUpDown numAcces, NumericUpDown numDiago, bool visible)
        {
            numAcces.Maximum = numMaille.Value;
            numDiago.Maximum = numMaille.Value;
            if (visible)
            {
                numAcces.Value = 0;
                numDiago.Value = 0;
            }
            numAcces.Enabled = !visible;
            numDiago.Enabled = !visible;

            nbMailles = CalculNbMailles();
            Maj_L_H_S();
            Calcul_SortieSR();
            if (charge)
            {
                uneStructure.isModifiedOrdreMaille = true;
            }
        }

        /// <summary>
        /// Clearances need the deck above 2.75 m and room for one more (3 bays each); seeing and
        /// removing them need one. The pedestrian passage needs 4.5 m.
        /// </summary>
        private void Enable_DegagementPieton()
        {
            int nbDegagements = int.Parse(lb_NbDegagement.Text);
            BT_Degagement.Enabled = hauteur > 2.75f && CalculDegagementPossible();
            bt_SupprDegagem.Enabled = nbDegagements > 0;
            bt_VoirDegagem.Enabled = nbDegagements > 0;
            cb_PassagePieton.Enabled = hauteur >= 4.5f;
        }

        /// <summary>
        /// Handler of the bay counts other than 2.50 and 3.00 (num_M250/300_ValueChanged):
        /// index is the bay size's position.
        /// </summary>
        private void numMailleChanged(NumericUpDown numMaille, NumericUpDown numAcces, NumericUpDown numDiago, int index)
        {
            bool visible = (numMaille.Value == 0);
            NbMailleChange(numMaille, numAcces, numDiago, visible);

            if (uneStructure.degagementMaille != null && !chargementDegag && SavedNUPValue > numMaille.Value)
            {
                MaJOrdreMaille(index);
            }

            if (!chargementDegag)
            {
                Enable_DegagementPieton();
            }
        }

        /// <summary>
        /// The brackets of one side, by length: the total for that side cannot be more than the
        /// number of levels (one less with the pedestrian passage, one only with the deck at all
        /// levels).
        /// </summary>
        private void numConsoleChanged(NumericUpDown[] nums)
        {
            int maxi = Nb_Niveau();
            if (cbb_NiveauPlancher.SelectedIndex == 1)
            {
                maxi = 1;
            }
            else if (uneStructure.isPassagePieton)
            {
                maxi = maxi - 1;
            }
            decimal total = 0;
            foreach (NumericUpDown num in nums)
            {
                total += num.Value;
            }
            foreach (NumericUpDown num in nums)
            {
                num.Maximum = Math.Max(num.Value, num.Value + maxi - total);
            }
            IsAuventPossible();
            if (charge)
            {
                uneStructure.isConsole = true;
            }
        }

        #endregion

        #region Evenements

        public void num_M035_ValueChanged(object sender, EventArgs e)
        {
            numMailleChanged(num_M035, num_Ac035, num_Dia035, 0);
        }

        public void num_M050_ValueChanged(object sender, EventArgs e)
        {
            numMailleChanged(num_M050, num_Ac050, num_Dia050, 1);
        }

        public void num_M070_ValueChanged(object sender, EventArgs e)
        {
            numMailleChanged(num_M070, num_Ac070, num_Dia070, 2);
        }

        public void num_M100_ValueChanged(object sender, EventArgs e)
        {
            numMailleChanged(num_M100, num_Ac100, num_Dia100, 3);
        }

        public void num_M150_ValueChanged(object sender, EventArgs e)
        {
            numMailleChanged(num_M150, num_Ac150, num_Dia150, 4);
        }

        public void num_M180_ValueChanged(object sender, EventArgs e)
        {
            numMailleChanged(num_M180, num_Ac180, num_Dia180, 5);
        }

        public void num_M200_ValueChanged(object sender, EventArgs e)
        {
            numMailleChanged(num_M200, num_Ac200, num_Dia200, 6);
        }

        private void num_ConsoleG_ValueChanged(object sender, EventArgs e)
        {
            numConsoleChanged(new[] { num_Console30G, num_Console50G, num_Console70G, num_Console100G });
        }

        private void num_ConsoleI_ValueChanged(object sender, EventArgs e)
        {
            numConsoleChanged(new[] { num_Console30I, num_Console50I, num_Console70I, num_Console100I });
        }

        private void num_ConsoleE_ValueChanged(object sender, EventArgs e)
        {
            numConsoleChanged(new[] { num_Console30E, num_Console50E, num_Console70E, num_Console100E });
        }

        private void num_ConsoleD_ValueChanged(object sender, EventArgs e)
        {
            numConsoleChanged(new[] { num_Console30D, num_Console50D, num_Console70D, num_Console100D });
        }

        /// <summary>
        /// Delete on a one-digit count empties it to 0.
        /// </summary>
        private void num_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyData == Keys.Delete && ((NumericUpDown)sender).Value.ToString().Length == 1)
            {
                e.SuppressKeyPress = true;
                ((NumericUpDown)sender).Value = decimal.Zero;
            }
        }

        /// <summary>
        /// Keeps the count as it was before the user edits it, and selects it.
        /// </summary>
        public void numFocusChanged_Enter(object sender, EventArgs e)
        {
            NumericUpDown num = (NumericUpDown)sender;
            SavedNUPValue = num.Value;
            num.Select(0, num.Text.Length);
        }

        private void num_Console_Enter(object sender, EventArgs e)
        {
            NumericUpDown num = (NumericUpDown)sender;
            num.Select(0, num.Text.Length);
        }

        private void check_Consoles_CheckedChanged(object sender, EventArgs e)
        {
            uneStructure.isConsole = cb_Consoles.Checked;
            grpb_NivConsoles.Enabled = cb_Consoles.Checked;
            if (cb_Consoles.Checked)
            {
                MaJCbbConsole();
            }
            IsAuventPossible();
        }

        private void cbb_AmarrageBache_SelectedIndexChanged(object sender, EventArgs e)
        {
            int index = ((ComboBox)sender).SelectedIndex;
            if (charge && (index == 0 || index == 1))
            {
                MessageBox.Show(maRM.GetString("InfoAmarrage"), maRM.GetString("InfoAmarrageHeader"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            // No tie: no fitting to choose; ties to be decided: their count is asked.
            cbb_AmarrageRaccord.Enabled = index != 0;
            num_amarrage.Enabled = index == 1;
            uneStructure.idTypeAmarrage = index;
        }

        private void cbb_TypeGC_SelectedIndexChanged(object sender, EventArgs e)
        {
            uneStructure.idTypeGC = cbb_TypeGC.SelectedIndex;
        }

        private void cbb_GardeCorps_SelectedIndexChanged(object sender, EventArgs e)
        {
            uneStructure.idOrientationGC = cbb_GardeCorps.SelectedIndex;
        }

        private void cbb_ProtecCouvreur_SelectionChangeCommitted(object sender, EventArgs e)
        {
            uneStructure.idProtecCouvreur = cbb_ProtecCouvreur.SelectedIndex;
            Goupilles_GCCouv();
        }

        private void cbb_Goupilles_SelectionChangeCommitted(object sender, EventArgs e)
        {
            Goupilles_GCCouv();
        }

        private void cbb_NiveauPlancher_SelectedIndexChanged(object sender, EventArgs e)
        {
            uneStructure.idPlancherTousNiv = cbb_NiveauPlancher.SelectedIndex;
            if (uneStructure.isConsole)
            {
                MaJCbbConsole();
            }
        }

        private void cbb_LargeurMaille_SelectedIndexChanged(object sender, EventArgs e)
        {
            uneStructure.idLargeurMaille = cbb_LargeurMaille.SelectedIndex;
        }

        private void cbb_LargeurMaille_SelectionChangeCommitted(object sender, EventArgs e)
        {
            if (charge)
            {
                uneStructure.isModifiedOrdreMaille = true;
            }
        }

        private void pb_infosCouvr_Click(object sender, EventArgs e)
        {
            try
            {
                ENT_InfosCouvreur fic = new ENT_InfosCouvreur();
                fic.ShowDialog();
                fic.Close();
            }
            catch (Exception ex)
            {
                NoemiError er = new NoemiError(maRM.GetString("ErreurInfoCouvreurs"), "\nNoemi.Ent_Automatique.pb_infosCouvr_Click()", ex.Message);
                er.ShowError();
                er.PushError();
            }
        }

        private void pb_InfoPlancher_Click(object sender, EventArgs e)
        {
            MessageBox.Show(maRM.GetString("InfoPlancher1") + "\n"
                + maRM.GetString("InfoPlancher2") + "\n"
                + maRM.GetString("InfoPlancher3")
                , maRM.GetString("InfoPlancherHaut"), MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        /// <summary>
        /// Opens or closes the right part of the form (bracket levels).
        /// </summary>
        private void pb_FlecheDéroulante_Click(object sender, EventArgs e)
        {
            fmEtendu = !fmEtendu;
            if (fmEtendu)
            {
                this.Width = grpb_NivConsoles.Right + 10;
                pb_FlecheDéroulante.Image = global::Noemi.Properties.Resources.fleche_bleue_gauche;
            }
            else
            {
                this.Width = grpb_Caracteristique.Right + 10;
                pb_FlecheDéroulante.Image = global::Noemi.Properties.Resources.fleche_bleue_droite;
            }
        }

        private void bt_AjoutDegagem_Click(object sender, EventArgs e)
        {
            new ENT_Degagement(this).ShowDialog();
            Enable_DegagementPieton();
        }

        private void bt_SupprDegagem_Click(object sender, EventArgs e)
        {
            new ENT_SupprDegagement(this).ShowDialog();
            Enable_DegagementPieton();
        }

        private void bt_VoirDegagem_Click(object sender, EventArgs e)
        {
            new ENT_VoirDegagement(this).ShowDialog();
        }

        /// <summary>
        /// Order of the bays, one by one.
        /// </summary>
        private void bt_Definir_Click(object sender, EventArgs e)
        {
            new ENT_MailleMaille(this).ShowDialog();
            BloquerNUP();
        }

        private void BT_OrdreConsole_Click(object sender, EventArgs e)
        {
            new ENT_Consoles(this).ShowDialog();
        }

        private void bt_Contreventement_Click(object sender, EventArgs e)
        {
            new ENT_Contreventement(uneStructure.MonContrevt).ShowDialog();
        }

        private void bt_AffichCompoMont_Click(object sender, EventArgs e)
        {
            ENT_CompoMontant fm = new ENT_CompoMontant(hauteur);
            // Each array is indexed by its combo box's selection, as in the Volume form.
            fm.hautBase = new float[] { val_DP, val_base, -0.25f }[cbb_ChoixDepFacade.SelectedIndex];
            fm.hautDepExt = new float[] { 0.5f, 1.0f, 2.0f, 3.0f }[cbb_DepartExt.SelectedIndex];
            fm.hautDepInt = new float[] { 0.5f, 1.0f, 2.0f, 3.0f }[cbb_DepartInt.SelectedIndex];
            fm.hautFinExt = new float[] { -1.0f, -0.5f }[cbb_FinitionExt.SelectedIndex];
            fm.hautFinInt = new float[] { -1.0f, -0.5f }[cbb_FinitionInt.SelectedIndex];
            fm.isEmboutExt = cbb_FinitionExt.SelectedIndex == 1;
            fm.isEmboutInt = cbb_FinitionInt.SelectedIndex == 1;
            fm.isGardeCorpsInt = false;
            fm.ShowDialog();
        }

        private void bt_Valider_Click(object sender, EventArgs e)
        {
            if (hauteur <= 0.5f)
            {
                MessageBox.Show(maRM.GetString("HauteurPlancherMini"), maRM.GetString("Info"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                tb_Hauteur.Focus();
                return;
            }
            // The base's adjustment must be reachable.
            if (pb_Exclamation.Visible)
            {
                MessageBox.Show(maRM.GetString("SortieSRImpossible"), maRM.GetString("Erreur"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            if (cb_Consoles.Checked)
            {
                Console();
            }
            EnregistrementStabilisateur();
            Enregistrement_Structure();
            DialogResult = DialogResult.OK;
        }

        private void bt_Annuler_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }

        #endregion
    }
}
