/*
 * A modal dialog that looks up site balances through the stored procedure PSU_Afisl. The user
 * picks a company and a date, then enters either comma-separated affair numbers or one client
 * code. On search, the procedure runs once per distinct affair number, or once for the client
 * code. Returned rows are grouped into AffaireSoldeChantier objects keyed by affair number, each
 * holding PieceSoldeChantier lines, and the dialog then closes with OK. After it returns, callers
 * read getListeAffaireSoldeChantier, isClient and getTbAffaireClient.
 */
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data.SqlClient;
using System.Linq;
using System.Resources;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace Noemi.Presentation
{
    public class FM_SoldeChantier:Form
    {
        private ResourceManager maRM;
        private Societe_Agence socAg;
        private List<InfoSociete> listeSocietes = new List<InfoSociete>();

        /// <summary>
        /// Cleared at the start of every search and shared by every requeteAffaire call of that
        /// search, so rows from several affair numbers merge here.
        /// </summary>
        private List<AffaireSoldeChantier> listeAffaireSoldeChantier;

        /// <summary>
        /// Initial text for the number box, applied in the Shown handler rather than here.
        /// </summary>
        string numAffaire;
        private IContainer components;
        private RadioButton rbSoldeAffaire;
        private RadioButton rbSoldeAffaireClient;
        private Button buttonRechercher;
        private DateTimePicker dtDate;
        private Label lbDate;
        private TextBox tbNumAffaireCodeClient;
        private Label lbTitre;
        private Button btRechercheAffaire;
        private ComboBox cbSociete;
        private Label labSociete;
        private Button btAnnuler;
        private Label lbNumAffaireCodeClient;

        /// <summary>
        /// getCbSociete must fill the combo box before initComboBox selects an item by index or by
        /// exact text.
        /// </summary>
        public FM_SoldeChantier(string _numAffaire)
        {
            InitializeComponent();
            CenterToScreen();
            ToolBox.initSocieteForm(this);

            maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            socAg = new Societe_Agence();
            listeAffaireSoldeChantier = new List<AffaireSoldeChantier>();

            numAffaire = _numAffaire;

            try
            {
                getCbSociete();
            }
            catch (Exception x){
                MessageBox.Show(x.Message);
            }
            initComboBox();
        }

        /// <summary>
        /// Picks the company from the getSocieteRegistre value, then from the getSocieteIp value,
        /// else the first item. FindStringExact returns -1 when no item matches, which leaves
        /// nothing selected.
        /// </summary>
        void initComboBox()
        {
            string soc_registre = socAg.getSocieteRegistre();

            if (soc_registre == null || soc_registre=="")
            {
                socAg.getIp();
                string soc_ip = socAg.getSocieteIp();

                if (soc_ip == null || soc_ip == "")
                {
                    cbSociete.SelectedIndex = 0;
                    soc_registre = cbSociete.Text;
                }
                else
                    cbSociete.SelectedIndex = cbSociete.FindStringExact(soc_ip);
            }
            else
                cbSociete.SelectedIndex = cbSociete.FindStringExact(soc_registre);
        }
        
        /// <summary>
        /// Items read "code - name". buttonRechercher_Click takes the first character of this text
        /// as the company code, and the full text is what FindStringExact matches and
        /// setSocieteRegistres stores.
        /// </summary>
        void getCbSociete()
        {
            cbSociete.Items.Clear();

            try
            {
                listeSocietes = socAg.ListeSocietes();

                foreach (InfoSociete s in listeSocietes)
                {
                    cbSociete.Items.Add(s.codeSociete + " - " + s.nomSociete);
                }
            }
            catch (Exception x)
            {
                MessageBox.Show(x.Message);
            }
        }

        public string getTbAffaireClient()
        {
            return tbNumAffaireCodeClient.Text;
        }

        /// <summary>
        /// True when the text box holds a client code rather than affair numbers.
        /// </summary>
        public bool isClient()
        {
            return (rbSoldeAffaireClient.Checked);
        }

        /// <summary>
        /// Only rbSoldeAffaire has this handler. Its CheckedChanged also fires when the other radio
        /// button takes the check, so one handler covers both modes. The box is cleared so a value
        /// typed for one mode is not sent as the other, and the lookup button only appears in
        /// affair mode.
        /// </summary>
        private void rbSoldeAffaire_CheckedChanged(object sender, EventArgs e)
        {
            if (rbSoldeAffaire.Checked)
            {
                lbNumAffaireCodeClient.Text = maRM.GetString("NumAffaire");
                tbNumAffaireCodeClient.Text = "";
                btRechercheAffaire.Visible = true;
            }
            else
            {
                lbNumAffaireCodeClient.Text = maRM.GetString("CodeClient");
                tbNumAffaireCodeClient.Text = "";
                btRechercheAffaire.Visible = false;
            }

        }

        public List<AffaireSoldeChantier> getListeAffaireSoldeChantier()
        {
            return listeAffaireSoldeChantier;
        }

        private void buttonRechercher_Click(object sender, EventArgs e)
        {
            listeAffaireSoldeChantier.Clear();
            if (tbNumAffaireCodeClient.Text.Equals(""))
            {
                if (rbSoldeAffaire.Checked)
                    MessageBox.Show(maRM.GetString("NumeroAffaireIncorrect"));
                else
                    MessageBox.Show(maRM.GetString("CodeClientIncorrect"));

                return;
            }

            // Only the first character is sent as the company code, e.g. "3 - Name" gives "3".
            string soc = cbSociete.Text.Substring(0, 1);
            // The date is passed as text with a two-digit day and month, then a four-digit year.
            string date = dtDate.Value.ToString("dd/MM/yyyy");
            string utilisateur = ToolBox.getUserName();
            if (rbSoldeAffaire.Checked)
            {
                // All whitespace is removed before splitting, and duplicates are dropped ignoring
                // case. For example, " 123, 456 ,123" becomes "123", "456", giving two procedure
                // calls. A trailing comma yields an empty entry, which is queried as well.
                string[] paliers = System.Text.RegularExpressions.Regex.Replace(tbNumAffaireCodeClient.Text, @"\s+", "").Split(',');
                paliers = paliers.Distinct(StringComparer.CurrentCultureIgnoreCase).ToArray();

                foreach (string palier in paliers)
                {
                    requeteAffaire(utilisateur, soc, palier, "", date);
                }
            }
            else
            {
                // The client code is sent untrimmed in a single call.
                string codeClient = tbNumAffaireCodeClient.Text;

                requeteAffaire(utilisateur, soc, "", codeClient, date);
            }

            // The company is stored only once every query has returned without an exception.
            socAg.setSocieteRegistres(cbSociete.SelectedItem.ToString());
            DialogResult = DialogResult.OK;
        }

        /// <summary>
        /// Doubles single quotes so a value stays inside its quoted literal, e.g. O'Neil becomes
        /// O''Neil. A null string concatenated into the statement yields nothing between the
        /// quotes.
        /// </summary>
        private static string echapperSql(string valeur)
        {
            return valeur == null ? null : valeur.Replace("'", "''");
        }

        /// <summary>
        /// Builds one EXECUTE statement from the escaped values and appends each usable row to
        /// listeAffaireSoldeChantier. Rows whose Soc_Lib or Art_Lib carries the procedure's
        /// no-result texts are skipped.
        /// </summary>
        private void requeteAffaire(string utilisateur,string soc,string numeroAffaire, string codeClient,string date)
        {
            using (SqlManagerGAE2 sqlManagerGAE2 = new SqlManagerGAE2())
            {
                string utilisateur2 = ToolBox.getUserName();
                using (SqlDataReader reader = sqlManagerGAE2.select("EXECUTE PSU_Afisl @p_Uti_Cod = '" + echapperSql(utilisateur) + "', @p_Lng_Cod = 'FR', " +
                             "@p_Soc_Cod = '" + echapperSql(soc) + "' , @p_Af_Num = '" + echapperSql(numeroAffaire) + "' , @p_Tie_Cod = '" + echapperSql(codeClient) + "' , @p_A_La_Date_Du = '" + echapperSql(date) + "' , @p_Parametres = ''; "))
                {
                    while (reader.Read())
                    {
                        string soldeExistant = reader["Art_Solde"].ToString();
                        if (reader["Soc_Lib"].ToString() != "PAS DE RESULTAT" && reader["Art_Lib"].ToString() != "PAS DE SOLDE POUR CETTE AFFAIRE")
                        {

                            string numAffaire = reader["Af_Num"].ToString();
                            string adresseClient = reader["Adr_Tout"].ToString();
                            string codeClient2 = reader["Tie_Cod"].ToString();
                            string nomClient = reader["Tie_Nom"].ToString();
                            string pieceRefTemp;
                            // Reference is Art_Cod joined to Art_Cle with a dash, whitespace
                            // removed. For example, "AB 12" and "3" give "AB12-3".
                            if (reader["Art_Cle"].ToString() != "")
                                pieceRefTemp = reader["Art_Cod"].ToString() + "-" + reader["Art_Cle"].ToString();
                            else
                                pieceRefTemp = reader["Art_Cod"].ToString();

                            string pieceRef = System.Text.RegularExpressions.Regex.Replace(pieceRefTemp, @"\s+", "");

                            // If Art_Cle held only spaces, "AB12- " becomes "AB12-" after
                            // whitespace removal, and this step strips the dash to give "AB12".
                            if (pieceRef.Substring(pieceRef.Length - 1) == "-")
                                pieceRef = pieceRef.Remove(pieceRef.Length - 1);

                            string pieceLib = reader["Art_Lib"].ToString();
                            string pieceSolde = reader["Art_Solde"].ToString();
                            string piecePoids = reader["Art_Poids"].ToString();

                            // Finds the group for this affair number, creating one stamped with
                            // the query date on first sight, so later rows and later calls add to
                            // the same group.
                            AffaireSoldeChantier asc = listeAffaireSoldeChantier.Find(item => item.numAffaire == numAffaire);
                            if (asc == null)
                            {
                                asc = new AffaireSoldeChantier(numAffaire, date);
                                listeAffaireSoldeChantier.Add(asc);
                            }

                            asc.listePieceSoldeChantier.Add(new PieceSoldeChantier(pieceRef, pieceLib, pieceSolde, piecePoids));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// The affair number is read from the first column of the row holding the first selected
        /// cell. It is appended after a comma so buttonRechercher_Click splits it into its own
        /// entry.
        /// </summary>
        private void btRechercheAffaire_Click(object sender, EventArgs e)
        {
            FM_RechercheAffaire form = new FM_RechercheAffaire("");
            if (form.ShowDialog() == DialogResult.OK)
            {
                int index = form.dataGridViewResultats.SelectedCells[0].RowIndex;
                if (tbNumAffaireCodeClient.Text == "")
                {
                    tbNumAffaireCodeClient.Text = form.dataGridViewResultats.Rows[index].Cells[0].Value.ToString();
                }
                else
                {
                    tbNumAffaireCodeClient.Text = tbNumAffaireCodeClient.Text + "," + form.dataGridViewResultats.Rows[index].Cells[0].Value.ToString();
                }
            }
        }

        /// <summary>
        /// Fills the box from the constructor argument when the form is first displayed.
        /// </summary>
        private void FM_SoldeChantier_Shown(object sender, EventArgs e)
        {
            tbNumAffaireCodeClient.Text = numAffaire;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Control texts and positions come from the form's resources. btAnnuler closes the dialog
        /// with Cancel through its DialogResult, and the Shown handler is wired here.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FM_SoldeChantier));
            rbSoldeAffaire = new RadioButton();
            rbSoldeAffaireClient = new RadioButton();
            buttonRechercher = new Button();
            dtDate = new DateTimePicker();
            lbDate = new Label();
            tbNumAffaireCodeClient = new TextBox();
            lbTitre = new Label();
            btRechercheAffaire = new Button();
            cbSociete = new ComboBox();
            labSociete = new Label();
            btAnnuler = new Button();
            lbNumAffaireCodeClient = new Label();
            SuspendLayout();
            // 
            // rbSoldeAffaire
            // 
            resources.ApplyResources(rbSoldeAffaire, "rbSoldeAffaire");
            rbSoldeAffaire.Name = "rbSoldeAffaire";
            rbSoldeAffaire.TabStop = true;
            rbSoldeAffaire.UseVisualStyleBackColor = true;
            rbSoldeAffaire.CheckedChanged += new EventHandler(rbSoldeAffaire_CheckedChanged);
            // 
            // rbSoldeAffaireClient
            // 
            resources.ApplyResources(rbSoldeAffaireClient, "rbSoldeAffaireClient");
            rbSoldeAffaireClient.Name = "rbSoldeAffaireClient";
            rbSoldeAffaireClient.TabStop = true;
            rbSoldeAffaireClient.UseVisualStyleBackColor = true;
            // 
            // buttonRechercher
            // 
            resources.ApplyResources(buttonRechercher, "buttonRechercher");
            buttonRechercher.BackColor = System.Drawing.Color.White;
            buttonRechercher.Name = "buttonRechercher";
            buttonRechercher.UseVisualStyleBackColor = false;
            buttonRechercher.Click += new EventHandler(buttonRechercher_Click);
            // 
            // dtDate
            // 
            resources.ApplyResources(dtDate, "dtDate");
            dtDate.Format = DateTimePickerFormat.Short;
            dtDate.Name = "dtDate";
            // 
            // lbDate
            // 
            resources.ApplyResources(lbDate, "lbDate");
            lbDate.Name = "lbDate";
            // 
            // tbNumAffaireCodeClient
            // 
            resources.ApplyResources(tbNumAffaireCodeClient, "tbNumAffaireCodeClient");
            tbNumAffaireCodeClient.Name = "tbNumAffaireCodeClient";
            // 
            // lbTitre
            // 
            resources.ApplyResources(lbTitre, "lbTitre");
            lbTitre.Name = "lbTitre";
            // 
            // btRechercheAffaire
            // 
            resources.ApplyResources(btRechercheAffaire, "btRechercheAffaire");
            btRechercheAffaire.BackColor = System.Drawing.Color.White;
            btRechercheAffaire.Name = "btRechercheAffaire";
            btRechercheAffaire.UseVisualStyleBackColor = false;
            btRechercheAffaire.Click += new EventHandler(btRechercheAffaire_Click);
            // 
            // cbSociete
            // 
            resources.ApplyResources(cbSociete, "cbSociete");
            cbSociete.BackColor = System.Drawing.Color.White;
            cbSociete.DropDownStyle = ComboBoxStyle.DropDownList;
            cbSociete.DropDownWidth = 250;
            cbSociete.FormattingEnabled = true;
            cbSociete.Name = "cbSociete";
            // 
            // labSociete
            // 
            resources.ApplyResources(labSociete, "labSociete");
            labSociete.Name = "labSociete";
            // 
            // btAnnuler
            // 
            resources.ApplyResources(btAnnuler, "btAnnuler");
            btAnnuler.BackColor = System.Drawing.Color.White;
            btAnnuler.DialogResult = DialogResult.Cancel;
            btAnnuler.Name = "btAnnuler";
            btAnnuler.UseVisualStyleBackColor = false;
            // 
            // lbNumAffaireCodeClient
            // 
            resources.ApplyResources(lbNumAffaireCodeClient, "lbNumAffaireCodeClient");
            lbNumAffaireCodeClient.Name = "lbNumAffaireCodeClient";
            // 
            // FM_SoldeChantier
            // 
            resources.ApplyResources(this, "$this");
            AutoScaleMode = AutoScaleMode.Font;
            Controls.Add(lbNumAffaireCodeClient);
            Controls.Add(btAnnuler);
            Controls.Add(cbSociete);
            Controls.Add(labSociete);
            Controls.Add(btRechercheAffaire);
            Controls.Add(lbTitre);
            Controls.Add(tbNumAffaireCodeClient);
            Controls.Add(lbDate);
            Controls.Add(dtDate);
            Controls.Add(buttonRechercher);
            Controls.Add(rbSoldeAffaireClient);
            Controls.Add(rbSoldeAffaire);
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            Name = "FM_SoldeChantier";
            Shown += new EventHandler(FM_SoldeChantier_Shown);
            ResumeLayout(false);
            PerformLayout();
        }
    }

    /// <summary>
    /// One balance line, with the reference, label, balance and weight kept as the strings read
    /// from the procedure.
    /// </summary>
    public class PieceSoldeChantier
    {
        public string pieceReference;
        public string pieceLibelle;
        public string pieceSolde;
        public string piecePoids;

        public PieceSoldeChantier()
        { }

        public PieceSoldeChantier( string _pieceReference, string _pieceLibelle, string _pieceSolde,string _piecePoids)
        {
            pieceReference = _pieceReference;
            pieceLibelle = _pieceLibelle;
            pieceSolde = _pieceSolde;
            piecePoids = _piecePoids;
        }
    }

    /// <summary>
    /// Groups the balance lines of one affair number. Both constructors create the list, so callers
    /// can add to it at once.
    /// </summary>
    public class AffaireSoldeChantier
    {
        public string date;
        public string numAffaire;
        public List<PieceSoldeChantier> listePieceSoldeChantier;

        public AffaireSoldeChantier()
        {
            listePieceSoldeChantier = new List<PieceSoldeChantier>();
        }

        public AffaireSoldeChantier( string _numAffaire, string _date)
        {
            date = _date;
            numAffaire = _numAffaire;
            listePieceSoldeChantier = new List<PieceSoldeChantier>();
        }
    }
}
