/*
 * Runs the program's company-network features against a local GAE2 server process reached as SQL
 * Server on a loopback port: job and prep order searches, transfers as prep order or
 * specification, stock by depot, stock rotation, site balances and tariff downloads. Gae2Serveur
 * starts that process once for the test class as an xUnit class fixture. It points the program's
 * GAE2 connection at it through the registry and puts the earlier value back on Dispose. The tests
 * drive forms by calling their private handlers and fields through reflection, while Boites closes
 * every message box it finds and keeps its text for assertions.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Presentation;
using Noemi.Utilitaires;
using Xunit;

namespace NOEMI_ent.Tests
{
    /// <summary>
    /// Starts the GAE2 stand-in (stubs/GAE2) on a free port of 127.0.0.1 with its own data file, and
    /// points the program at it through the registry value SqlManagerGAE2 reads.
    /// </summary>
    public sealed class Gae2Serveur : IDisposable
    {
        /// <summary>
        /// The server process; background threads drain its output, and Dispose kills it.
        /// </summary>
        private readonly Process process;
        /// <summary>
        /// The registry value found before it was replaced, or null when none was set; Dispose
        /// restores it or deletes the value according to this.
        /// </summary>
        private readonly string ancienneConnexion;
        /// <summary>
        /// Connection string to the local process; it is also written to the registry, so the
        /// program's own code reaches the same server as Lire.
        /// </summary>
        public readonly string Connexion;

        /// <summary>
        /// A null data file means no file argument is passed on the command line, so the process
        /// uses its default rows.
        /// </summary>
        public Gae2Serveur() : this(null)
        {
        }

        /// <summary>A stand-in of its own on other rows (a data file in the stand-in's format).</summary>
        internal Gae2Serveur(string donnees)
        {
            // Walks up from the test binaries' directory, one parent at a time, until a folder
            // holding stubs/GAE2 is found.
            string dossier = AppDomain.CurrentDomain.BaseDirectory;
            while (!Directory.Exists(Path.Combine(dossier, "stubs", "GAE2"))) dossier = Path.GetDirectoryName(dossier);
            string exe = Path.Combine(dossier, "stubs", "GAE2", "bin", "Release", "net48", "GAE2.exe");

            // Port 0 lets the system choose a free loopback port; the listener is stopped at once
            // so the server process can bind that same port.
            var libre = new TcpListener(IPAddress.Loopback, 0);
            libre.Start();
            int port = ((IPEndPoint)libre.LocalEndpoint).Port;
            libre.Stop();

            // Runs the executable under mono with the port and, when given, the quoted data file
            // path as arguments; output is redirected so startup can be detected.
            process = Process.Start(new ProcessStartInfo("mono", "\"" + exe + "\" " + port + (donnees == null ? "" : " \"" + donnees + "\""))
            {
                UseShellExecute = false,
                RedirectStandardOutput = true,
                RedirectStandardError = true,
            });
            // The first output line must announce listening; a null line (stream closed) or any
            // other text kills the process and throws with whatever it wrote to stderr.
            string ligne = process.StandardOutput.ReadLine();
            if (ligne == null || !ligne.Contains("listening"))
            {
                process.Kill();
                throw new InvalidOperationException("GAE2 stand-in did not start: " + ligne + process.StandardError.ReadToEnd());
            }
            // The stand-in logs every statement: its output is read so that it never blocks.
            new System.Threading.Thread(() => process.StandardOutput.ReadToEnd()) { IsBackground = true }.Start();
            new System.Threading.Thread(() => process.StandardError.ReadToEnd()) { IsBackground = true }.Start();

            // The port follows a comma, the SQL Server form for host and port.
            Connexion = "Data Source=127.0.0.1," + port + ";Initial Catalog=GAE2;User Id=app_db_user;Password=gae2";
            ancienneConnexion = S_WinReg.Instance.getNoemiReg("ConnexionGAE2");
            // From here on, any code reading ConnexionGAE2 from the registry connects to this
            // process.
            S_WinReg.Instance.setNoemiReg("ConnexionGAE2", Connexion);
        }

        public void Dispose()
        {
            if (ancienneConnexion != null) S_WinReg.Instance.setNoemiReg("ConnexionGAE2", ancienneConnexion);
            else S_WinReg.Instance.delReg(@"Software\NOEMI", "ConnexionGAE2");
            // Waiting for exit makes sure the process has ended before Dispose returns.
            process.Kill();
            process.WaitForExit();
        }

        /// <summary>Reads rows back from the stand-in (what the transfer wrote).</summary>
        public List<Dictionary<string, string>> Lire(string sql, params SqlParameter[] parametres)
        {
            // Each row becomes a column-name to text dictionary; values are converted with the
            // invariant culture, so decimals read back with a dot whatever the machine's culture,
            // and a DBNull converts to an empty string.
            var lignes = new List<Dictionary<string, string>>();
            using (var cn = new SqlConnection(Connexion))
            using (var cmd = new SqlCommand(sql, cn))
            {
                cn.Open();
                // An SqlParameter can belong to only one parameter collection, so each instance
                // may be passed to Lire once.
                cmd.Parameters.AddRange(parametres);
                using (var r = cmd.ExecuteReader())
                    while (r.Read())
                        lignes.Add(Enumerable.Range(0, r.FieldCount).ToDictionary(i => r.GetName(i), i => Convert.ToString(r[i], System.Globalization.CultureInfo.InvariantCulture)));
            }
            return lignes;
        }
    }

    /// <summary>
    /// The company network's features (GAE2 database) run behind the company checks
    /// (ToolBox.isSCAFFDomain, pingAlaska, the company address test of GAE2_ChoixStruct), against the
    /// stand-in's rows: agencies E75 TOULOUSE and E70 BORDEAUX of company E, jobs 240101 (client
    /// C1001, delivered by BP240001 and BP240002) and 240102 (client C2002, BP240003).
    /// </summary>
    public class GAE2Tests : IClassFixture<Gae2Serveur>
    {
        private readonly Gae2Serveur serveur;

        /// <summary>
        /// xUnit creates a new instance for each test, so the reset of the saved choices below runs
        /// before every test while the fixture is shared.
        /// </summary>
        public GAE2Tests(Gae2Serveur serveur)
        {
            this.serveur = serveur;
            // The forms start from the saved company, agency and depots: none saved here.
            foreach (string nom in new[] { "Societe", "Agence", "AgenceStock", "ListeMagasinsSelectionnes", "ListeAgencesSelectionnees" })
                S_WinReg.Instance.setGAEReg(nom, "");
        }

        // ---------- helpers ----------

        private static T Champ<T>(object o, string nom)
        {
            // Reads an instance field by name, public or not; with an unknown name GetField
            // returns null and the call throws, which fails the test.
            return (T)o.GetType().GetField(nom, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public).GetValue(o);
        }

        private static object Appel(object o, string methode, params object[] args)
        {
            // Takes the first instance method with that name and argument count, so overloads with
            // the same count are not told apart by type.
            var m = o.GetType().GetMethods(BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public)
                .First(x => x.Name == methode && x.GetParameters().Length == args.Length);
            try { return m.Invoke(o, args); }
            catch (TargetInvocationException e)
            {
                // Rethrows the handler's own exception with its original stack, so a test sees
                // what the form threw instead of a TargetInvocationException.
                System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(e.InnerException).Throw();
                throw;
            }
        }

        private static void Clic(Form f, string gestionnaire)
        {
            // Handlers get a null sender and empty arguments, so only handlers that do not read
            // their sender can be driven this way.
            Appel(f, gestionnaire, null, EventArgs.Empty);
        }

        private static List<string[]> Lignes(DataGridView g)
        {
            // Skips the grid's placeholder new row and turns every cell into text, null values
            // becoming empty strings, so rows compare with string arrays.
            return g.Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow)
                .Select(r => r.Cells.Cast<DataGridViewCell>().Select(c => Convert.ToString(c.Value)).ToArray()).ToList();
        }

        /// <summary>Answers the message boxes the code shows while it runs (OK / the answer given) and keeps their texts.</summary>
        private sealed class Boites : IDisposable
        {
            public readonly List<string> Textes = new List<string>();
            /// <summary>
            /// A WinForms timer ticks on the UI thread through the message loop; a modal message
            /// box runs such a loop, so the timer fires while the box is shown.
            /// </summary>
            private readonly Timer timer = new Timer { Interval = 100 };

            public Boites(DialogResult reponse = DialogResult.OK)
            {
                timer.Tick += (s, e) =>
                {
                    foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
                    {
                        // Boxes are recognised by their type name among the open forms; the text
                        // field is read by reflection and, if absent, only the caption and colon
                        // are kept.
                        if (!f.GetType().Name.Contains("MessageBox")) continue;
                        Textes.Add(f.Text + ": " + f.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic)?.GetValue(f));
                        // Setting DialogResult before closing makes the box return the answer
                        // given to the constructor, OK by default.
                        f.DialogResult = reponse;
                        f.Close();
                    }
                };
                timer.Start();
            }

            public void Dispose() { timer.Dispose(); }
        }

        // ---------- search a job ----------

        [Fact]
        public void RechercheAffaire_remplit_la_grille_et_signale_une_recherche_sans_resultat()
        {
            using (var boites = new Boites())
            using (var f = new FM_RechercheAffaire(""))
            {
                Champ<TextBox>(f, "tbAdresse").Text = "rue des arts";
                // Jobs created since the user's date (three years back by default: the stand-in's rows age).
                Champ<DateTimePicker>(f, "dt_DateCreation").Value = new DateTime(2025, 1, 1);
                // A search by address must give exactly one job row and show no message box.
                f.chercherAffaires();

                var lignes = Lignes(f.dataGridViewResultats);
                Assert.Single(lignes);
                Assert.Equal(new[] { "240101", "12 RUE DES ARTS", "ZONE NORD 31000 TOULOUSE", "C1001", "BATIR SUD", "LOC", "LOCATION", "10/03/2025" }, lignes[0]);
                Assert.Empty(boites.Textes);

                Champ<TextBox>(f, "tbAdresse").Text = "";
                Champ<TextBox>(f, "tbNumeroAffaire").Text = "999999";
                // A job number with no match empties the grid and shows a message saying no job
                // was found.
                f.chercherAffaires();

                Assert.Empty(Lignes(f.dataGridViewResultats));
                Assert.Contains(boites.Textes, t => t.Contains("Aucune affaire"));
            }
        }

        /// <summary>A list of one structure (and the empty last column the program keeps): three parts of the GAE2 catalogue and one part of the user's own.</summary>
        private static om_Liste Liste(string affaire)
        {
            // The discount 10 is what the specification transfer later writes as Sp_Taux_Remise.
            var liste = new om_Liste { ref_dossier = affaire, ouvrage = "PASSERELLE", remiseL = "10" };
            var s = new om_Structure(0, new CollectionPiece(), liste.MonDecompte);
            s.addPieceCompteurs("000040-6", "TUBE ACIER 1 M", 4.5m, 10, 0);
            s.addPieceCompteurs("250203-7", "MOISE 0.35 M", 1.9m, 4, 0);
            s.addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 6.8m, 2, 0);
            // Unlike the three catalogue references, this part is written to GAE2 under the code
            // NC5000 with its own label and weight, as the transfer tests check.
            s.addPieceCompteurs("PIECE-USER", "GARDE CORPS SPECIAL", 12m, 3, 0);
            liste.MesStructures.Add(s);
            // The empty last column; Transfert keeps only the first structure so it is not sent.
            liste.MesStructures.Add(new om_Structure(1, new CollectionPiece(), liste.MonDecompte));
            return liste;
        }

        /// <summary>The main window, as the program makes it after the activation check.</summary>
        private static FM_Tableau FenetrePrincipale()
        {
            return NOEMI_ent.Tests.Tableau.Creer();
        }

        /// <summary>The columns (structures) of the main window's list made by the job.</summary>
        private static List<om_Structure> Colonnes(FM_Tableau f, string materiel)
        {
            // Selects columns by material name, such as STOCK, BP or AFISL, which each insertion
            // test looks for.
            return Champ<om_Liste>(f, "MaListe").MesStructures.Where(s => s.NomMateriel == materiel).ToList();
        }

        private static int Nb(om_Structure s, string reference)
        {
            // Adds automatic and user quantities of one reference over the column's counters; a
            // reference the column lacks gives 0.
            return s.mesCompteursPiece.Where(x => x.piece.Reference == reference).Sum(x => x.nombreAuto + x.nombreUser);
        }

        // ---------- transfer to GAE2 ----------

        /// <summary>What GAE2_ChoixStruct.bt_OK_Click makes once its company address test has passed.</summary>
        private static GAE2_Transfert Transfert(om_Liste liste, bool prepa)
        {
            var choix = new GAE2_ChoixStruct(liste, prepa);
            // With no saved company or agency in the registry, the choice form must still settle
            // on company E and agency E75.
            Assert.Equal("E - TELTARIX ECHAFAUDAGES", choix.getSociete());
            Assert.Equal("E75 - TOULOUSE", choix.getAgence());
            var t = new GAE2_Transfert(liste, "", choix.getSociete(), choix.getAgence());
            t.majRemise();
            // The prep order information is set only for a prep order; a specification transfer
            // skips it.
            if (prepa) t.majInfoBP("LOCATION");
            t.structures = liste.MesStructures.Take(1).ToList();
            t.choixType(prepa);
            // The choice form is disposed once its values are read; the returned transfer form
            // belongs to the caller, which disposes it.
            choix.Dispose();
            return t;
        }

        [Fact]
        public void Transfert_BP_ecrit_l_entete_et_les_lignes_du_bon_de_preparation()
        {
            // A database of its own: the prep order's number is the agency, the date and the second, and the class's
            // other transfer may write in the same second, before or after this one.
            using var serveur = new Gae2Serveur();
            var liste = Liste("240101");
            using (var boites = new Boites())
            {
                // The company check stays in force: off the company network the choice form stops.
                using (var choix = new GAE2_ChoixStruct(liste, true))
                    Clic(choix, "bt_OK_Click");
                // While the company check stops the choice form, nothing reaches the prep order
                // header table.
                Assert.Empty(serveur.Lire("select Noemi_Num from BP_Tet_Noemi"));

                using (var t = Transfert(liste, true))
                    Clic(t, "BT_Transferer_Click");
            }

            // The transfer appends the prep order number to the list's observations; the last
            // line, trimmed, is taken as that number.
            string numero = liste.observations.Trim().Split('\n').Last().Trim();
            Assert.StartsWith("E75BP", numero);
            var tete = Assert.Single(serveur.Lire("select * from BP_Tet_Noemi where Noemi_Num = @n", new SqlParameter("@n", numero)));
            Assert.Equal("E", tete["Soc_Cod"]);
            Assert.Equal("240101", tete["Af_Num"]);
            Assert.Equal("2", tete["BP_Ind_Adresse"]);
            Assert.Equal("N", tete["BP_Top_Transport_Assure_Par_Client"]);
            Assert.Contains("LOCATION", tete["BP_Obs_A_Afficher_Dans_BM"]);
            var lignes = serveur.Lire("select Art_Cod, BP_Qte, Art_Lib, Art_Poids from BP_Lig_Noemi where Noemi_Num = @n order by Art_Cod", new SqlParameter("@n", numero));
            // Codes lose their suffix after the dash (000040-6 is written as 000040) and the user
            // part becomes NC5000; ordering by Art_Cod puts NC5000 fourth, which is why lignes[3]
            // is the user part.
            Assert.Equal(new[] { "000040=10", "011102=2", "250203=4", "NC5000=3" }, lignes.Select(l => l["Art_Cod"] + "=" + l["BP_Qte"]).ToArray());
            Assert.Equal("GARDE CORPS SPECIAL", lignes[3]["Art_Lib"]);
            // Lire returns weights as invariant-culture text, so they are parsed with the same
            // culture.
            Assert.Equal(12m, decimal.Parse(lignes[3]["Art_Poids"], System.Globalization.CultureInfo.InvariantCulture));
        }

        [Fact]
        public void Transfert_ferme_ses_fenetres_et_rend_les_menus()
        {
            var liste = Liste("240101");
            // Set when the 15-second timer has to close the choice form itself, meaning the
            // transfer path did not.
            bool bloque = false;
            using (var boites = new Boites())
            using (FM_Tableau f = FenetrePrincipale())
            using (var choix = new GAE2_ChoixStruct(liste, true))
            using (var t = Transfert(liste, true))
            using (var fin = new Timer { Interval = 15000 })
            {
                // The end of bt_OK_Click past the company checks: the transfer over the choice, then Close().
                choix.Load += (s, e) => choix.BeginInvoke(new Action(() =>
                {
                    // BeginInvoke defers the click until Load has returned and the transfer form's
                    // modal loop is running, so the click reaches a shown form.
                    t.Load += (s2, e2) => t.BeginInvoke(new Action(() => Clic(t, "BT_Transferer_Click")));
                    t.ShowDialog();
                    choix.Close();
                }));
                // Safety net: after 15 seconds the choice form is re-enabled and closed so
                // ShowDialog returns and the test fails on bloque instead of hanging.
                fin.Tick += (s, e) => { fin.Stop(); bloque = true; choix.Enabled = true; choix.Close(); };
                fin.Start();
                // Shown with the main window as owner, which disables it during the dialog;
                // f.Enabled afterwards checks that it was enabled again.
                choix.ShowDialog(f);
                Assert.False(bloque, "the choice stayed open");
                Assert.True(f.Enabled);
                Assert.False(t.Visible);
            }
            Assert.StartsWith("E75BP", liste.observations.Trim().Split('\n').Last().Trim());
        }

        [Fact]
        public void Transfert_specif_refuse_un_code_existant_puis_ecrit_la_specif_au_tarif_location()
        {
            var liste = Liste("240101");
            using (var boites = new Boites())
            using (var t = Transfert(liste, false))
            {
                Champ<TextBox>(t, "tb_Code_Specif").Text = "SPEC01";
                Clic(t, "BT_Transferer_Click");
                // SPEC01 is refused as an existing code: one message box and no specification
                // header.
                Assert.Single(boites.Textes);
                Assert.Empty(serveur.Lire("select Noemi_Num from Sp_Tet_Noemi where Sp_Cod = 'SPEC01'"));

                Champ<TextBox>(t, "tb_Code_Specif").Text = "SPEC77";
                Champ<TextBox>(t, "tb_Lib_Specif").Text = "PASSERELLE";
                Clic(t, "BT_Transferer_Click");
            }

            var tete = Assert.Single(serveur.Lire("select * from Sp_Tet_Noemi where Sp_Cod = 'SPEC77'"));
            Assert.Equal("E75", tete["Ag_Cod"]);
            // A transfer that is not a prep order writes a specification marked L, at rental
            // prices, with the list's discount of 10.
            Assert.Equal("L", tete["Sp_Loc_Ou_Vente"]);
            Assert.Equal("10", tete["Sp_Taux_Remise"]);
            // The specification lines are found through the header's Noemi_Num and hold the same
            // codes and quantities as the prep order lines.
            var lignes = serveur.Lire("select Art_Cod, Sp_Qte from Sp_Lig_Noemi where Noemi_Num = @n order by Art_Cod", new SqlParameter("@n", tete["Noemi_Num"]));
            Assert.Equal(new[] { "000040=10", "011102=2", "250203=4", "NC5000=3" }, lignes.Select(l => l["Art_Cod"] + "=" + l["Sp_Qte"]).ToArray());
        }

        // ---------- stock by depot ----------

        [Fact]
        public void Stock_par_magasin_puis_colonnes_inserees_dans_le_tableau()
        {
            var liste = Liste("240101");
            using (var boites = new Boites())
            using (var f = new FM_Stock(liste.MonDecompte, () => liste))
            {
                // The depot of TOULOUSE and the repair depot of BORDEAUX are chosen.
                var cbAgence = Champ<ComboBox>(f, "cbAgence");
                var cbMagasin = Champ<ComboBox>(f, "cbMagasin");
                // Each agency and depot pair is added in turn; for BORDEAUX the repair depot is
                // picked instead of an entry with the agency's own name.
                foreach (var choix in new[] { "E75 - TOULOUSE", "E70 - BORDEAUX" })
                {
                    cbAgence.SelectedIndex = cbAgence.FindStringExact(choix);
                    cbMagasin.SelectedIndex = cbMagasin.FindStringExact(choix == "E75 - TOULOUSE" ? choix : "E7R - BORDEAUX REPA");
                    Clic(f, "buttonAjoutMagasin_Click");
                }
                Clic(f, "buttonRecherche_Click");
                Assert.Empty(boites.Textes);

                var g = Champ<DataGridView>(f, "dataGridViewResultats");
                var tube = g.Rows.Cast<DataGridViewRow>().Single(r => (string)r.Cells["CodeArticle"].Value == "000040-6");
                // Depot figures start right after QuantiteVente, three per depot in the order
                // added: 150, 50, 20 for TOULOUSE, then 7, 0, 0 for the repair depot.
                int premier = g.Columns["QuantiteVente"].Index + 1;
                // TOULOUSE: rental 150, on its sites 40 + 10 delivered to job 240101, sale 20; BORDEAUX REPA: 7 under repair.
                Assert.Equal(new[] { "150", "50", "20", "7", "0", "0" },
                    Enumerable.Range(premier, 6).Select(i => Convert.ToString(tube.Cells[i].Value)).ToArray());
                Assert.Equal(3, g.Rows.Cast<DataGridViewRow>().Count(r => !r.IsNewRow));

                // As showStockGAE2 wires it behind pingAlaska: each export inserts columns into the main window.
                FM_Tableau tableau = FenetrePrincipale();
                // The export raises OnStockUpdated with the chosen stock kinds, depots and
                // figures; the main window inserts the columns, then redraws.
                f.OnStockUpdated += (isLoc, stock, magasins, isVente, isLocChantier) =>
                {
                    Appel(tableau, "insererStock", magasins, stock, isLoc, isVente, isLocChantier);
                    Appel(tableau, "majTableau");
                };
                Clic(f, "buttonExport_Click");
                // Rental total, then one rental column per depot.
                var stocks = Colonnes(tableau, "STOCK");
                Assert.Equal(3, stocks.Count);
                Assert.StartsWith("STD Loc Total", stocks[0].Commentaire);
                // The rental total 157 is TOULOUSE's 150 plus the repair depot's 7; the next two
                // columns hold each depot's own rental count in the order added.
                Assert.Equal(157, Nb(stocks[0], "000040-6"));
                Assert.Equal(150, Nb(stocks[1], "000040-6"));
                Assert.Equal(7, Nb(stocks[2], "000040-6"));
                tableau.Dispose();
            }
        }

        // ---------- stock rotation ----------

        [Fact]
        public void RotationStock_par_agence()
        {
            var liste = Liste("240101");
            using (var boites = new Boites())
            using (var f = new FM_RotationStock(liste.MonDecompte, () => liste))
            {
                var cbAgence = Champ<ComboBox>(f, "cbAgence");
                // The all-agencies entry, added once, covers every agency: the tube's rental stock
                // sums to 230 and its stock on sites to 50.
                cbAgence.SelectedIndex = cbAgence.FindStringExact("* Toutes les agences");
                Clic(f, "buttonAjoutAgence_Click");
                Clic(f, "buttonRecherche_Click");
                Assert.Empty(boites.Textes);

                var g = Champ<DataGridView>(f, "dgvRotation");
                var tube = g.Rows.Cast<DataGridViewRow>().Single(r => (string)r.Cells["artCode"].Value == "000040-6");
                Assert.Equal("230", Convert.ToString(tube.Cells["stockLoc"].Value));
                Assert.Equal("50", Convert.ToString(tube.Cells["stockChantier"].Value));
            }
        }

        [Fact]
        public void RotationStock_toutes_les_agences_ajoutees_apres_une_recherche_sont_recherchees_au_changement_de_vue()
        {
            var liste = Liste("240101");
            using (var boites = new Boites())
            using (var f = new FM_RotationStock(liste.MonDecompte, () => liste))
            {
                var cbAgence = Champ<ComboBox>(f, "cbAgence");
                cbAgence.SelectedIndex = cbAgence.FindStringExact("E70 - BORDEAUX");
                Clic(f, "buttonAjoutAgence_Click");
                Clic(f, "buttonRecherche_Click");
                var g = Champ<DataGridView>(f, "dgvRotation");
                string stockTube() => Convert.ToString(g.Rows.Cast<DataGridViewRow>().Single(r => (string)r.Cells["artCode"].Value == "000040-6").Cells["stockLoc"].Value);
                // BORDEAUX alone must give less than the all-agencies total.
                Assert.NotEqual("230", stockTube());

                cbAgence.SelectedIndex = cbAgence.FindStringExact("* Toutes les agences");
                Clic(f, "buttonAjoutAgence_Click");
                // Switching the view to the rate search runs the search again with the agencies
                // added since, so the total reaches 230 without another click on search.
                Champ<RadioButton>(f, "rbTaux").Checked = true;
                Assert.Equal("230", stockTube());
                Assert.Empty(boites.Textes);
            }
        }

        // ---------- site balance ----------

        [Fact]
        public void SoldeChantier_donne_les_quantites_livrees_a_l_affaire_a_la_date()
        {
            using (var boites = new Boites())
            using (var f = new FM_SoldeChantier("240101"))
            {
                Champ<RadioButton>(f, "rbSoldeAffaire").Checked = true;
                Champ<TextBox>(f, "tbNumAffaireCodeClient").Text = "240101";
                // Deliveries after this date are left out of the balance.
                Champ<DateTimePicker>(f, "dtDate").Value = new DateTime(2025, 9, 30);
                Clic(f, "buttonRechercher_Click");

                var affaire = Assert.Single(f.getListeAffaireSoldeChantier());
                Assert.Equal("240101", affaire.numAffaire);
                // BP240002 is delivered on 01/10/2025, after the date: only BP240001 counts.
                Assert.Equal(new[] { "000040-6=40", "250203-7=12" },
                    affaire.listePieceSoldeChantier.Select(p => p.pieceReference + "=" + (int)double.Parse(p.pieceSolde)).ToArray());
                // A search that finds the job also closes the form with OK.
                Assert.Equal(DialogResult.OK, f.DialogResult);
            }
        }

        [Fact]
        public void SoldeChantier_par_client_et_affaire_introuvable()
        {
            using (var boites = new Boites())
            using (var f = new FM_SoldeChantier(""))
            {
                Champ<RadioButton>(f, "rbSoldeAffaireClient").Checked = true;
                Champ<TextBox>(f, "tbNumAffaireCodeClient").Text = "C2002";
                Clic(f, "buttonRechercher_Click");
                var affaire = Assert.Single(f.getListeAffaireSoldeChantier());
                Assert.Equal("240102", affaire.numAffaire);

                // The balance becomes a column of the main window (what afislToolStripMenuItem does behind pingAlaska).
                FM_Tableau tableau = FenetrePrincipale();
                // The balance column is inserted with the index of the list's last structure.
                Appel(tableau, "insererStructureSoldeChantier", affaire, Champ<om_Liste>(tableau, "MaListe").MesStructures.Count - 1);
                Appel(tableau, "majTableau");
                var afisl = Assert.Single(Colonnes(tableau, "AFISL"));
                Assert.Equal("240102", afisl.numAffaire);
                // The only job of client C2002, 240102, carries two of 011102-1 and four of
                // 011105-4.
                Assert.Equal(2, Nb(afisl, "011102-1"));
                Assert.Equal(4, Nb(afisl, "011105-4"));
                tableau.Dispose();

                Champ<RadioButton>(f, "rbSoldeAffaire").Checked = true;
                Champ<TextBox>(f, "tbNumAffaireCodeClient").Text = "999999";
                Clic(f, "buttonRechercher_Click");
                // An unknown job number leaves the balance list empty.
                Assert.Empty(f.getListeAffaireSoldeChantier());
            }
        }

        // ---------- search a prep order ----------

        [Fact]
        public void RechercheBP_liste_les_bons_puis_insere_le_bon_choisi()
        {
            using (var boites = new Boites())
            using (var f = new FM_RechercheBP("240101"))
            {
                // Off the company network nothing is saved or found from the address: the user picks company and agency.
                // (Opening with no company selected shows the form's own null-reference message.)
                Champ<ComboBox>(f, "cbSociete").SelectedIndex = 0;
                Champ<ComboBox>(f, "cbAgence").SelectedIndex = 0;
                // Messages raised while picking company and agency are cleared, so the final check
                // sees only what the searches show.
                boites.Textes.Clear();
                Champ<DateTimePicker>(f, "dt_DateCreation").Value = new DateTime(2025, 1, 1);
                Champ<DateTimePicker>(f, "dtp_DateLivraisonMini").Value = new DateTime(2025, 6, 1);
                // Together with the creation date, these limits keep only the prep orders
                // delivered inside the window.
                Champ<DateTimePicker>(f, "dtp_DateLivraisonMax").Value = new DateTime(2025, 9, 30);
                Clic(f, "buttonRechercher_Click");
                var lignes = Lignes(f.dataGridViewResultats);
                // BP240002 is delivered on 01/10/2025, after the window.
                var bp = Assert.Single(lignes);
                Assert.Equal(new[] { "BP240001", "240101", "12 RUE DES ARTS 31000 TOULOUSE", "C1001", "BATIR SUD", "LOC", "02/06/2025" }, bp);

                f.dataGridViewResultats.Rows[0].Selected = true;
                // Confirming the selected row closes with OK and exposes its lines: 40 of 000040-6
                // and 12 of 250203-7.
                Clic(f, "buttonSelectAffaire_Click");
                Assert.Equal(DialogResult.OK, f.DialogResult);
                Assert.Equal(new[] { "000040-6=40", "250203-7=12" }, f.getListBP().Select(p => p.pieceReference + "=" + p.quantiteBP).ToArray());
                Assert.Empty(boites.Textes);

                FM_Tableau tableau = FenetrePrincipale();
                Appel(tableau, "insererBP", f.getListeMagasinsSelectionnes(), f.getListeQuantiteTotale(), f.getbpNum());
                Appel(tableau, "majTableau");
                var colonne = Assert.Single(Colonnes(tableau, "BP"));
                // The inserted column's comment carries the prep order number returned by
                // getbpNum.
                Assert.Equal("BP240001", colonne.Commentaire);
                Assert.Equal(40, Nb(colonne, "000040-6"));
                Assert.Equal(12, Nb(colonne, "250203-7"));
                tableau.Dispose();

                Champ<TextBox>(f, "tbNumeroAffaire").Text = "999999";
                Clic(f, "buttonRechercher_Click");
                Assert.Empty(Lignes(f.dataGridViewResultats));
                // A job number with no match empties the grid and shows a message saying no prep
                // order was found.
                Assert.Contains(boites.Textes, t => t.Contains("Aucun bon de préparation"));
            }
        }

        // ---------- update tariffs ----------

        /// <summary>Prices (sale/rental) per reference in the XML the tariff download builds.</summary>
        private static Dictionary<string, string> Prix(string xml)
        {
            // Maps each Piece reference to sale/rental text; decimal keeps the scale written in
            // the XML, so 4.10 stays 4.10 and 0 stays 0, and a repeated reference makes
            // ToDictionary throw.
            return System.Xml.Linq.XDocument.Parse(xml).Root.Elements("Piece").ToDictionary(
                p => (string)p.Attribute("Reference"),
                p => decimal.Parse((string)p.Attribute("PrixVenteHT")).ToString(System.Globalization.CultureInfo.InvariantCulture) + "/" +
                     decimal.Parse((string)p.Attribute("PrixLocHT")).ToString(System.Globalization.CultureInfo.InvariantCulture));
        }

        [Fact]
        public void MajTarif_se_ferme_sans_changer_un_tarif_que_la_liste_des_societes_ne_contient_pas()
        {
            var tarifs = new TarifsGAE2();
            tarifs.init();
            tarifs.codeSocieteTarif = "I";
            // majInfosSociete fills the name for company I, and closing the form must leave that
            // name unchanged.
            tarifs.majInfosSociete();
            using (var boites = new Boites())
            using (var f = new FM_MajTarif("01/2026", tarifs))
            {
                Assert.Equal(-1, Champ<ComboBox>(f, "comboBoxSociete").SelectedIndex);
                Clic(f, "buttonQuitter_Click");
                Assert.Equal(DialogResult.OK, f.DialogResult);
                Assert.Equal("I - EGI", tarifs.nomSocieteTarif);
            }
        }

        [Fact]
        public void MajTarif_reste_derriere_le_domaine_et_telecharge_les_derniers_prix()
        {
            var tarifs = new TarifsGAE2();
            tarifs.init();
            using (var boites = new Boites())
            using (var f = new FM_MajTarif("01/2026", tarifs))
            {
                var cb = Champ<ComboBox>(f, "comboBoxSociete");
                // The companies listed are E, M and S, in the server's order.
                Assert.Equal(new[] { "E - TELTARIX ECHAFAUDAGES", "M - GAMMA", "S - PRIROVIA (TARIF SPECIAL)" }, cb.Items.Cast<string>().ToArray());
                cb.SelectedIndex = 0;
                // Off the company domain changerTarifs refuses before anything changes.
                string avant = tarifs.cheminTarifGAE2;
                Clic(f, "buttonMajTarif_Click");
                Assert.Equal(avant, tarifs.cheminTarifGAE2);
                // Off the domain, two message boxes are shown and the tariff path stays the same.
                Assert.Equal(2, boites.Textes.Count);
            }

            // Behind the domain check: the latest sale and 30-day rental prices, tubes priced by length.
            // (telechargerTarifs then writes this XML encrypted; the key is not in the source, so only the XML is read here.)
            var e = Prix((string)Appel(tarifs, "telechargerTarifsSoc", "E"));
            Assert.Equal("4.10/0.35", e["000040-6"]);
            Assert.Equal("10.25/0.88", e["002540-3"]);
            Assert.Equal("52.00/0", e["011102-1"]);
            Assert.Equal("7.50/0.22", e["250203-7"]);
            Assert.Equal(4, e.Count);

            // The special tariff: average cost of E and M parts enabled for I, every tube from the reference tube.
            var s = Prix((string)Appel(tarifs, "telechargerTarifsPrpm"));
            // Sale and rental prices are equal in the special tariff, each being the average cost:
            // 2.00 for the reference tube.
            Assert.Equal("2.00/2.00", s["000040-6"]);
            Assert.Equal("5.00/5.00", s["002540-3"]);
            Assert.Equal("30.00/30.00", s["011102-1"]);
            Assert.Equal("3.10/3.10", s["250203-7"]);
        }

        [Fact]
        public void MajTarif_special_sans_cout_du_tube_de_reference_met_les_tubes_a_zero()
        {
            // The reference tube has no average cost of company E: its value is NULL.
            string donnees = Path.Combine(Path.GetTempPath(), "gae2-sans-prmp-tube.txt");
            // The default data file minus the line holding E's average cost of the reference tube;
            // a server started on it takes the registry value until it is disposed, which restores
            // the class fixture's connection.
            File.WriteAllLines(donnees, File.ReadAllLines(ServiceNoemiLocal.Racine("stubs", "GAE2", "gae2-data.txt"))
                .Where(l => l != "1 | E | PRMP | 2025-01-01 | 2.00"));
            using (new Gae2Serveur(donnees))
            {
                var tarifs = new TarifsGAE2();
                tarifs.init();
                var s = Prix((string)Appel(tarifs, "telechargerTarifsPrpm"));
                // With that cost NULL the reference tube gets 0 and the tube derived from it 0.00,
                // while 250203-7, not a tube, keeps its 3.10.
                Assert.Equal("0/0", s["000040-6"]);
                Assert.Equal("0.00/0.00", s["002540-3"]);
                Assert.Equal("3.10/3.10", s["250203-7"]);
            }
        }
    }
}
