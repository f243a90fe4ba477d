/*
 * A Windows Forms dialog that edits the CLA calculation held by an om_TaldaNorCLA. The constructor
 * fills the joist and tower lists and one grid row per beam from the existing cla, then shows the
 * results cla already holds. calculer reads the altitude text, the grid cells and the combo
 * choices back into cla, takes the spans from the structure's bays, runs the two calculations and
 * refreshes the results. The Calculer, Valider and note buttons each call calculer first and stop
 * if it returns false. cla is the same object as omTecCLA.cla, so every edit goes straight into
 * the caller's data.
 */
using System;
using System.Drawing;
using System.Globalization;
using System.Resources;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Metier.Calcul;
using Noemi.Utilitaires;

namespace Noemi.Presentation.Calcul
{
    /// <summary>
    /// CLA calculation: the four beams A to D carried by joists on towers, the joist and tower
    /// types and the beams' altitude; Calculer runs the CLA calculation and shows the most loaded
    /// joist and tower, Valider keeps it and builds the structure's plan and counts.
    /// </summary>
    public class FM_CalculCLA : Form
    {
        private ResourceManager maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
        private om_TaldaNorCLA omTecCLA;
        private om_Liste omListe;
        private CLA cla;

        private DataGridView dgv_Poutres;
        private Label lb_Poutrelle;
        private ComboBox cbb_Poutrelle;
        private Label lb_Tour;
        private ComboBox cbb_Tour;
        private Label lb_AltPoutres;
        private TextBox tb_AltPoutres;
        private Label lb_HauteurFF;
        private UC_VerifPoutrelles uC_VerifPoutrelles;
        private UC_VerifTour uC_VerifTour;
        private Button bt_Calculer;
        private Button bt_NoteCalcul;
        private SaveFileDialog saveFileDialogNoteCalcul;
        private Button bt_Valider;
        private Button bt_Annuler;

        public FM_CalculCLA(om_TaldaNorCLA omTaldaNorCLA, bool isVolume, om_Liste omListe)
        {
            InitializeComponent();
            ToolBox.initSocieteForm(this);
            this.omTecCLA = omTaldaNorCLA;
            this.omListe = omListe;
            // Values written by calculer stay in the caller's object even if the dialog is later
            // closed with Annuler.
            this.cla = omTaldaNorCLA.cla;

            foreach (TypePoutrelle tp in omTecCLA.gPoutrelle.bibPoutrelleAll.listPoutrelle)
                cbb_Poutrelle.Items.Add(tp.Nom);
            foreach (TypeTour tt in omTecCLA.bibTour.listTour)
                cbb_Tour.Items.Add(tt.Nom);
            // IndexOf gives -1 when the current type is not in the list, and Math.Max then falls
            // back to the first entry; both lists need at least one entry for index 0 to be valid.
            cbb_Poutrelle.SelectedIndex = Math.Max(0, omTecCLA.gPoutrelle.bibPoutrelleAll.listPoutrelle.IndexOf(cla.typePoutrelle));
            cbb_Tour.SelectedIndex = Math.Max(0, omTecCLA.bibTour.listTour.IndexOf(cla.typeTour));
            tb_AltPoutres.Text = cla.hauteurBD.altPoutres.ToString("0.00");

            // Row i stands for cla.poutres[i], and calculer maps it back by index. The grid
            // therefore allows no rows to be added or deleted.
            foreach (Poutre p in cla.poutres)
                dgv_Poutres.Rows.Add(p.Nom, p.enable, p.Longueur, p.Largeur, p.Hauteur);
            uC_VerifPoutrelles.text = maRM.GetString("VerifPP") ?? "Vérification poutrelles";
            afficherResultat();
        }

        /// <summary>
        /// A new calculation starts with the beam dimensions to enter.
        /// </summary>
        public void viderParam()
        {
            // Only length (column 2) and height (column 4) are zeroed; the active flag and width
            // (column 3) keep their values.
            foreach (DataGridViewRow row in dgv_Poutres.Rows)
            {
                row.Cells[2].Value = 0d;
                row.Cells[4].Value = 0d;
            }
        }

        /// <summary>
        /// Reads the form into the CLA data and calculates; false when a value cannot be read.
        /// </summary>
        private bool calculer()
        {
            string sep = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
            double alt;
            // Dot and comma are both turned into the current culture's separator, so "2.5" and
            // "2,5" both read as 2.5 whatever the locale.
            if (!double.TryParse(tb_AltPoutres.Text.Replace(".", sep).Replace(",", sep), out alt))
            {
                MessageBox.Show(maRM.GetString("Erreur") + " : " + lb_AltPoutres.Text, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
            for (int i = 0; i < cla.poutres.Length; i++)
            {
                DataGridViewRow row = dgv_Poutres.Rows[i];
                // Convert turns a null cell into false or 0. An emptied cell therefore reads as 0,
                // not as a missing value.
                cla.poutres[i].enable = Convert.ToBoolean(row.Cells[1].Value);
                cla.poutres[i].Longueur = Convert.ToDouble(row.Cells[2].Value);
                cla.poutres[i].Largeur = Convert.ToDouble(row.Cells[3].Value);
                cla.poutres[i].Hauteur = Convert.ToDouble(row.Cells[4].Value);
            }
            // As the sibling forms: an active beam needs its three dimensions.
            if (!Array.TrueForAll(cla.poutres, p => p.isValid))
            {
                // By this point the grid values are already written into cla. Only the joist,
                // tower and altitude are left unchanged.
                MessageBox.Show("Paramètre incorrect", "Attention");
                return false;
            }
            // The combos were filled in list order, so SelectedIndex i is entry i of the same
            // list.
            cla.typePoutrelle = omTecCLA.gPoutrelle.bibPoutrelleAll.listPoutrelle[cbb_Poutrelle.SelectedIndex];
            cla.typeTour = omTecCLA.bibTour.listTour[cbb_Tour.SelectedIndex];
            cla.hauteurBD.altPoutres = alt;
            // The spans are the structure's bays (cm), in metres for the calculation and the plan.
            var rows = ((Noemi.Metier.TaldaNor.StructureTec)omTecCLA.structure).rows;
            // Each height span is row i's bay width, for example 250 cm giving 2.5 m. The width
            // spans are read from the first row's bays, so the structure needs at least as many
            // rows as listHeight has entries.
            for (int i = 0; i < cla.listHeight.Count; i++)
                cla.listHeight[i].Dim = rows[i].cmLargeurMaille / 100.0;
            for (int i = 0; i < cla.listWidth.Count; i++)
                cla.listWidth[i].Dim = rows[0].mailles[i].cmLongeurMaille / 100.0;
            // calculerHauteur runs before calculer, and afficherResultat then reads hauteurAC,
            // hauteurBD, PoutrelleMax and tourMax from the updated cla.
            cla.calculerHauteur();
            cla.calculer();
            afficherResultat();
            return true;
        }

        private void afficherResultat()
        {
            // Produces a single line such as "AC : <AC height>   BD : <BD height>".
            lb_HauteurFF.Text = "AC : " + cla.hauteurAC.StrHauteurFF + "   BD : " + cla.hauteurBD.StrHauteurFF;
            uC_VerifPoutrelles.initPoutrelle(cla.PoutrelleMax);
            uC_VerifTour.initTour(cla.tourMax);
        }

        private void bt_Calculer_Click(object sender, EventArgs e)
        {
            calculer();
        }

        private void bt_Valider_Click(object sender, EventArgs e)
        {
            // On a read failure the dialog stays open and no DXF is built.
            if (!calculer())
                return;
            omTecCLA.CreerDocumentDxf();
            // Setting DialogResult closes the modal form and returns OK to the caller.
            DialogResult = DialogResult.OK;
        }

        /// <summary>
        /// The calculation note (.docx from the CLA template), as the sibling forms write theirs.
        /// </summary>
        private void bt_NoteCalcul_Click(object sender, EventArgs e)
        {
            // The note is always built from freshly calculated values. The calculation still runs
            // even if the save dialog is then cancelled.
            if (!calculer())
                return;
            try
            {
                if (saveFileDialogNoteCalcul.ShowDialog() == DialogResult.OK)
                {
                    NoteCalculCLA nc = new NoteCalculCLA(cla, omTecCLA.gPoutrelle);
                    nc.Client = omListe.nom_entreprise;
                    nc.Chantier = omListe.nom_chantier;
                    nc.Dossier = omListe.ref_dossier;
                    nc.Plan = omListe.ref_plan;
                    // For example, plan reference "P12" gives note number "NCP12".
                    nc.NumNC = "NC" + omListe.ref_plan;
                    nc.creationNoteCalcul(new GNoteCalculDocx(), saveFileDialogNoteCalcul.FileName);
                }
            }
            catch (Exception ex)
            {
                // Errors from the save dialog or from writing the document are shown and pushed,
                // and the form stays open.
                NoemiError iError = new NoemiError(ex, "FM_CalculCLA.bt_NoteCalcul_Click()");
                iError.ShowError();
                iError.PushError();
            }
        }

        /// <summary>
        /// The grid's column order here (name, active, length, width, height) fixes the cell
        /// indices 0 to 4 used in the constructor, viderParam and calculer.
        /// </summary>
        private void InitializeComponent()
        {
            this.dgv_Poutres = new DataGridView();
            this.lb_Poutrelle = new Label();
            this.cbb_Poutrelle = new ComboBox();
            this.lb_Tour = new Label();
            this.cbb_Tour = new ComboBox();
            this.lb_AltPoutres = new Label();
            this.tb_AltPoutres = new TextBox();
            this.lb_HauteurFF = new Label();
            this.uC_VerifPoutrelles = new UC_VerifPoutrelles();
            this.uC_VerifTour = new UC_VerifTour();
            this.bt_Calculer = new Button();
            this.bt_NoteCalcul = new Button();
            this.saveFileDialogNoteCalcul = new SaveFileDialog();
            this.bt_Valider = new Button();
            this.bt_Annuler = new Button();
            ((System.ComponentModel.ISupportInitialize)(this.dgv_Poutres)).BeginInit();
            this.SuspendLayout();
            // 
            // dgv_Poutres
            // 
            this.dgv_Poutres.AllowUserToAddRows = false;
            this.dgv_Poutres.AllowUserToDeleteRows = false;
            this.dgv_Poutres.RowHeadersVisible = false;
            this.dgv_Poutres.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            this.dgv_Poutres.Columns.Add(new DataGridViewTextBoxColumn { Name = "ColumnNom", HeaderText = "Poutre", ReadOnly = true });
            this.dgv_Poutres.Columns.Add(new DataGridViewCheckBoxColumn { Name = "ColumnEnable", HeaderText = "Active" });
            this.dgv_Poutres.Columns.Add(new DataGridViewTextBoxColumn { Name = "ColumnLongueur", HeaderText = "Longueur (cm)" });
            this.dgv_Poutres.Columns.Add(new DataGridViewTextBoxColumn { Name = "ColumnLargeur", HeaderText = "Largeur (cm)" });
            this.dgv_Poutres.Columns.Add(new DataGridViewTextBoxColumn { Name = "ColumnHauteur", HeaderText = "Hauteur (cm)" });
            this.dgv_Poutres.Location = new Point(12, 12);
            this.dgv_Poutres.Name = "dgv_Poutres";
            this.dgv_Poutres.Size = new Size(440, 130);
            this.dgv_Poutres.TabIndex = 0;
            // 
            // combos and altitude
            // 
            this.lb_Poutrelle.AutoSize = true;
            this.lb_Poutrelle.Location = new Point(12, 155);
            this.lb_Poutrelle.Text = "Poutrelle :";
            this.cbb_Poutrelle.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cbb_Poutrelle.Location = new Point(130, 152);
            this.cbb_Poutrelle.Size = new Size(200, 21);
            this.cbb_Poutrelle.TabIndex = 1;
            this.lb_Tour.AutoSize = true;
            this.lb_Tour.Location = new Point(12, 182);
            this.lb_Tour.Text = "Tour :";
            this.cbb_Tour.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cbb_Tour.Location = new Point(130, 179);
            this.cbb_Tour.Size = new Size(200, 21);
            this.cbb_Tour.TabIndex = 2;
            this.lb_AltPoutres.AutoSize = true;
            this.lb_AltPoutres.Location = new Point(12, 209);
            this.lb_AltPoutres.Text = "Altitude poutres (m) :";
            this.tb_AltPoutres.Location = new Point(130, 206);
            this.tb_AltPoutres.Size = new Size(80, 20);
            this.tb_AltPoutres.TabIndex = 3;
            this.lb_HauteurFF.AutoSize = true;
            this.lb_HauteurFF.Location = new Point(220, 209);
            // 
            // checks
            // 
            this.uC_VerifPoutrelles.Location = new Point(12, 236);
            this.uC_VerifPoutrelles.Size = new Size(440, 130);
            this.uC_VerifTour.Location = new Point(12, 370);
            this.uC_VerifTour.Size = new Size(440, 60);
            // 
            // buttons
            // 
            this.bt_Calculer.Location = new Point(215, 440);
            this.bt_Calculer.Size = new Size(75, 23);
            this.bt_Calculer.TabIndex = 4;
            this.bt_Calculer.Text = "Calculer";
            this.bt_Calculer.Click += new EventHandler(this.bt_Calculer_Click);
            this.bt_NoteCalcul.Location = new Point(12, 440);
            this.bt_NoteCalcul.Size = new Size(120, 23);
            this.bt_NoteCalcul.TabIndex = 7;
            this.bt_NoteCalcul.Text = "Note de calcul";
            this.bt_NoteCalcul.Click += new EventHandler(this.bt_NoteCalcul_Click);
            this.saveFileDialogNoteCalcul.DefaultExt = "docx";
            this.saveFileDialogNoteCalcul.Filter = "Word (*.docx)|*.docx";
            this.bt_Valider.Location = new Point(296, 440);
            this.bt_Valider.Size = new Size(75, 23);
            this.bt_Valider.TabIndex = 5;
            this.bt_Valider.Text = "Valider";
            this.bt_Valider.Click += new EventHandler(this.bt_Valider_Click);
            this.bt_Annuler.DialogResult = DialogResult.Cancel;
            this.bt_Annuler.Location = new Point(377, 440);
            this.bt_Annuler.Size = new Size(75, 23);
            this.bt_Annuler.TabIndex = 6;
            this.bt_Annuler.Text = "Annuler";
            // 
            // FM_CalculCLA
            // 
            this.CancelButton = this.bt_Annuler;
            this.ClientSize = new Size(464, 475);
            this.Controls.Add(this.dgv_Poutres);
            this.Controls.Add(this.lb_Poutrelle);
            this.Controls.Add(this.cbb_Poutrelle);
            this.Controls.Add(this.lb_Tour);
            this.Controls.Add(this.cbb_Tour);
            this.Controls.Add(this.lb_AltPoutres);
            this.Controls.Add(this.tb_AltPoutres);
            this.Controls.Add(this.lb_HauteurFF);
            this.Controls.Add(this.uC_VerifPoutrelles);
            this.Controls.Add(this.uC_VerifTour);
            this.Controls.Add(this.bt_Calculer);
            this.Controls.Add(this.bt_NoteCalcul);
            this.Controls.Add(this.bt_Valider);
            this.Controls.Add(this.bt_Annuler);
            this.Name = "FM_CalculCLA";
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Calcul CLA";
            ((System.ComponentModel.ISupportInitialize)(this.dgv_Poutres)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
