/*
 * Checks the main window's tool menus: clearing and restoring sale and rental prices, for all rows
 * or only the selected one, restoring a reference, copying the grid, adding user parts, hiding
 * empty rows, language, logo, agency settings, user-file export and import, the about box,
 * notifications and quitting. Piece finds a part object in the window's full part collection, so
 * tests can set prices on it and read them back. Selectionner leaves exactly one grid row selected
 * before a row menu runs. Tests that change registry settings read the old value first and restore
 * it in finally, so later tests start from the same settings.
 */
using System;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Windows.Forms;
using Noemi;
using Noemi.Metier;
using Noemi.Presentation;
using Noemi.Utilitaires;
using Xunit;
using static NOEMI_ent.Tests.TableauJeu;

namespace NOEMI_ent.Tests
{
    /// <summary>Prices, clipboard, user parts, rows, language, logo, settings, about, quit.</summary>
    public class FM_TableauTestsOutils
    {
        private static om_Piece Piece(TableauJeu j, string reference)
        {
            // First throws when no part has the reference, which fails the test at once instead of
            // returning null.
            return Champ<CollectionPiece>(j.F, "Piece_collec_All").Cast<om_Piece>().First(p => p.Reference == reference);
        }

        private static void Selectionner(TableauJeu j, string reference)
        {
            var g = Champ<DataGridView>(j.F, "dgv_Pieces");
            // Without clearing, an earlier selection would stay and the row menus would act on
            // more rows than the one named.
            g.ClearSelection();
            // One cell of the part's row is selected; the row menus below treat that row as
            // chosen.
            g.Rows.Cast<DataGridViewRow>().First(r => ((om_Piece)r.DataBoundItem).Reference == reference).Cells["LibPieces"].Selected = true;
        }

        [Fact]
        public void SupprimerEtRestaurerLesPrix()
        {
            using (var j = new TableauJeu())
            {
                j.DeuxColonnes();
                om_Piece a = Piece(j, "023641-4"), b = Piece(j, "023699-2");
                // Setup: a has sale tariff 10, user sale price 12 and rental 2; b has sale tariff
                // 20.
                a.PrixVenteTarif = 10; a.PrixLocTarif = 2; b.PrixVenteTarif = 20;
                a.PrixVenteUser = 12;
                j.Clic("supprTarifVenteToolStripMenuItem_Click");
                // Clearing sale prices zeroes both parts, even a with its user price of 12, and
                // leaves a's rental at 2.
                Assert.Equal(0, a.PrixVenteHT);
                Assert.Equal(0, b.PrixVenteHT);
                Assert.Equal(2, a.PrixLocHT);
                j.Clic("supprTarifLocToolStripMenuItem_Click");
                Assert.Equal(0, a.PrixLocHT);
                j.Clic("restaurerTarifToolStripMenuItem_Click");
                // Restore brings back the tariff values: 10, not the user price 12, plus rental 2
                // and b's 20.
                Assert.Equal(10, a.PrixVenteHT);
                Assert.Equal(2, a.PrixLocHT);
                Assert.Equal(20, b.PrixVenteHT);
            }
        }

        [Fact]
        public void LeMenuDesLignesNeToucheQueLesLignesChoisies()
        {
            using (var j = new TableauJeu())
            {
                j.DeuxColonnes();
                om_Piece a = Piece(j, "023641-4"), b = Piece(j, "023699-2");
                a.PrixVenteTarif = 10; a.PrixLocTarif = 2; b.PrixVenteTarif = 20; b.PrixLocTarif = 4;
                Selectionner(j, "023641-4");
                // Only a is selected: the sale-and-rental delete zeroes both of its prices, while
                // b keeps its 20.
                j.Clic("VLSupprimerToolStripMenuItem_Click");
                Assert.Equal(0, a.PrixVenteHT);
                Assert.Equal(0, a.PrixLocHT);
                Assert.Equal(20, b.PrixVenteHT);
                Selectionner(j, "023699-2");
                j.Clic("venteSupprimerToolStripMenuItem_Click");
                // The sale-only delete on b zeroes its sale price and keeps its rental at 4.
                Assert.Equal(0, b.PrixVenteHT);
                Assert.Equal(4, b.PrixLocHT);
                Selectionner(j, "023641-4");
                j.Clic("VLRestaurerToolStripMenuItem_Click");
                Assert.Equal(10, a.PrixVenteHT);
                Assert.Equal(2, a.PrixLocHT);
                // Restoring a row brings a back to 10 and 2; b stays at 0 because it was not
                // selected.
                Assert.Equal(0, b.PrixVenteHT);
            }
        }

        [Fact]
        public void RestaurerLaReference()
        {
            using (var j = new TableauJeu())
            {
                j.DeuxColonnes();
                om_Piece a = Piece(j, "023641-4");
                a.RefUser = "MA-REF";
                Selectionner(j, "023641-4");
                // The user reference is reset to the part's own reference, and isSaveRef is false
                // afterwards.
                j.Clic("restaurerReferenceToolStripMenuItem_Click");
                Assert.Equal("023641-4", a.RefUser);
                Assert.False(j.F.isSaveRef);
            }
        }

        [Fact]
        public void CopierLaGrille()
        {
            using (var j = new TableauJeu())
            {
                j.DeuxColonnes();
                Champ<DataGridView>(j.F, "dgv_Pieces").SelectAll();
                j.Clic("menu_copier_Click");
                // Selecting everything, then copying, puts a part designation in the clipboard; no
                // box may start with the CopieImpossible text.
                Assert.Contains("GC de montage de 1.30 m", Clipboard.GetText());
                string impossible = new System.Resources.ResourceManager("Noemi.MesTraductions", typeof(FM_Tableau).Assembly).GetString("CopieImpossible");
                Assert.DoesNotContain(j.Boites, b => b.StartsWith(impossible));
            }
        }

        [Fact]
        public void AjouterUnePieceUtilisateur()
        {
            using (var j = new TableauJeu())
            {
                string fichier = Path.Combine(Constante.noemiAppDataPath, "user_base_piece.xml");
                // The tick suffix gives each run a new reference, since a reference already known
                // is refused, as the next test shows.
                j.Puis(j.Apres<FM_GestionPieces>(g => Appel(g, "bt_AjouterPiece_Click", null, EventArgs.Empty)))
                 .Puis(j.Apres<FM_AjoutPiece>(a => { a.Ref = "USR-" + DateTime.Now.Ticks; a.Designation = "Garde-corps spécial"; a.Poids = 12m; Appel(a, "bt_Ok_Click", null, EventArgs.Empty); }))
                 .Puis(j.Apres<FM_GestionPieces>(g => g.Close()))
                 .Clic("ajouterPieceToolStripMenuItem_Click");
                // The new part must appear in the collection, in user_base_piece.xml and as a grid
                // row.
                Assert.Contains(Champ<CollectionPiece>(j.F, "Piece_collec_All").Cast<om_Piece>(), p => p.Designation == "Garde-corps spécial" && p.Poids == 12m);
                Assert.Contains("Garde-corps spécial", File.ReadAllText(fichier));
                Assert.Contains(Champ<DataGridView>(j.F, "dgv_Pieces").Rows.Cast<DataGridViewRow>(), r => ((om_Piece)r.DataBoundItem).Designation == "Garde-corps spécial");
            }
        }

        [Fact]
        public void UneReferenceDejaConnueNestPasAjoutee()
        {
            using (var j = new TableauJeu())
            {
                // The count is taken before the attempt; adding an existing reference must leave
                // it unchanged and show a box starting with "Attention: Info ref".
                int n = Champ<CollectionPiece>(j.F, "Piece_collec_All").Count;
                j.Puis(j.Apres<FM_GestionPieces>(g => Appel(g, "bt_AjouterPiece_Click", null, EventArgs.Empty)))
                 .Puis(j.Apres<FM_AjoutPiece>(a => { a.Ref = "023641-4"; a.Designation = "Doublon"; Appel(a, "bt_Ok_Click", null, EventArgs.Empty); }))
                 .Puis(j.Apres<FM_GestionPieces>(g => g.Close()))
                 .Clic("ajouterPieceToolStripMenuItem_Click");
                Assert.Equal(n, Champ<CollectionPiece>(j.F, "Piece_collec_All").Count);
                Assert.Contains(j.Boites, b => b.StartsWith("Attention: Info ref"));
            }
        }

        [Fact]
        public void MasquerEtAfficherLesLignesVides()
        {
            using (var j = new TableauJeu())
            {
                j.DeuxColonnes();
                var g = Champ<DataGridView>(j.F, "dgv_Pieces");
                j.Clic("bt_MasquerDGR_Click");
                var visibles = g.Rows.Cast<DataGridViewRow>().Where(r => r.Visible).Select(r => ((om_Piece)r.DataBoundItem).Reference).ToList();
                // After the first click, only the three references holding quantities stay
                // visible; both sides are sorted so grid order does not matter.
                Assert.Equal(new[] { "023641-4", "023699-2", "023705-7" }.OrderBy(x => x), visibles.OrderBy(x => x));
                j.Clic("bt_MasquerDGR_Click");
                // A second click toggles back and shows every row.
                Assert.All(g.Rows.Cast<DataGridViewRow>(), r => Assert.True(r.Visible));
            }
        }

        [Fact]
        public void ChangerDeLangue()
        {
            string avant = S_WinReg.Instance.getParamReg("Langage");
            try
            {
                using (var j = new TableauJeu())
                {
                    // The OK answer is set before the click that changes the language.
                    j.Reponse = DialogResult.OK;
                    j.ClicSur("langueToolStripMenuItem_Click", "anglaisToolStripMenuItem");
                    Assert.Equal("en-US", S_WinReg.Instance.getParamReg("Langage"));
                    // After switching to en-US, the window is either closed or hidden.
                    Assert.True(j.F.IsDisposed || !j.F.Visible);
                }
            }
            finally { S_WinReg.Instance.setParamReg("Langage", avant ?? "fr-FR"); }
        }

        [Fact]
        public void LeBresilienDemandeSonOption()
        {
            string avant = S_WinReg.Instance.getParamReg("Langage");
            try
            {
                using (var j = new TableauJeu())
                {
                    // Without the BR licence option, the licence info window opens and is closed,
                    // and the stored language is unchanged.
                    j.Puis(j.Apres<Noemi.Presentation.Activ.FM_InfoLicence>(d => d.Close())).ClicSur("langueToolStripMenuItem_Click", "bresilienToolStripMenuItem");
                    Assert.Equal(avant, S_WinReg.Instance.getParamReg("Langage"));
                    j.Licence("BR");
                    j.ClicSur("langueToolStripMenuItem_Click", "bresilienToolStripMenuItem");
                    // Once Licence("BR") is set, the same menu stores pt-BR.
                    Assert.Equal("pt-BR", S_WinReg.Instance.getParamReg("Langage"));
                }
            }
            finally { S_WinReg.Instance.setParamReg("Langage", avant ?? "fr-FR"); }
        }

        /// <summary>
        /// An image chosen as the logo, then a file that is no image: the load error is shown,
        /// the window keeps its list and the logo box shows its error image.
        /// </summary>
        [Fact]
        public void LogoPersonnel()
        {
            string dossier = Dir("logo"), png = Path.Combine(dossier, "logo.png"), texte = Path.Combine(dossier, "pasuneimage.png");
            // A real 40 by 20 PNG, and a text file with a .png name, so the second choice fails
            // only when it is loaded as an image.
            using (var bmp = new System.Drawing.Bitmap(40, 20)) bmp.Save(png, System.Drawing.Imaging.ImageFormat.Png);
            File.WriteAllText(texte, "pas une image");
            string avant = S_WinReg.Instance.getParamReg("LogoPath");
            try
            {
                using (var j = new TableauJeu())
                {
                    j.Licence("LOGO");
                    j.DeuxColonnes();
                    j.Puis(Fichier(png)).Clic("logoToolStripMenuItem_Click");
                    string copie = Constante.noemiAppDataPath + "\\userLogo";
                    // The chosen image is copied to userLogo under the application data folder,
                    // and LogoPath points to that copy, not to the source.
                    Assert.Equal(copie, S_WinReg.Instance.getParamReg("LogoPath"));
                    Assert.Equal(File.ReadAllBytes(png), File.ReadAllBytes(copie));
                    var pb = Champ<PictureBox>(j.F, "pb_Logo");
                    Assert.Equal(40, pb.Image.Width);

                    j.Puis(Fichier(texte)).Clic("logoToolStripMenuItem_Click");
                    // The bad file shows a box mentioning loadPictureBox. The window stays open
                    // with its list (12 in column 0), and the picture box falls back to its
                    // ErrorImage.
                    Assert.Contains(j.Boites, b => b.Contains("loadPictureBox"));
                    Assert.False(j.F.IsDisposed);
                    Assert.Equal(12, Nb(j.F.MaListe.MesStructures[0], "023641-4"));
                    Assert.Same(pb.ErrorImage, pb.Image);
                }
            }
            finally { S_WinReg.Instance.setParamReg("LogoPath", avant ?? ""); }
        }

        [Fact]
        public void ParametresAgence()
        {
            using (var j = new TableauJeu())
            {
                j.Puis(j.Apres<FM_Parametres>(d =>
                {
                    var cbb = Champ<ComboBox>(d, "cbb_agence");
                    // The last agency entry is picked, so the Agence setting is non-empty after
                    // validation.
                    cbb.SelectedIndex = cbb.Items.Count - 1;
                    Champ<TextBox>(d, "tb_tel").Text = "01 02 03 04 05";
                    Appel(d, "BT_Valider_Click", null, EventArgs.Empty);
                })).Clic("parametresNOEMIToolStripMenuItem_Click");
                Assert.Equal("01 02 03 04 05", S_WinReg.Instance.getParamReg("Telephone"));
                Assert.False(string.IsNullOrEmpty(S_WinReg.Instance.getParamReg("Agence")));
            }
        }

        [Fact]
        public void ExporterPuisImporterLesFichiersUtilisateur()
        {
            string zip = Path.Combine(Dir("fichiers-utilisateur"), "user.zip");
            using (var j = new TableauJeu())
            {
                string fichier = Path.Combine(Constante.noemiAppDataPath, "user_print_parameters.xml");
                // Saving the current print settings writes the file, so it exists to be exported.
                Noemi.Presentation.SavePrintParameters.setUserPrintParm(Noemi.Presentation.SavePrintParameters.getUserPrintParm());
                Assert.True(File.Exists(fichier));
                string contenu = File.ReadAllText(fichier);
                // Chained answers: export button in settings, all files checked and exported, the
                // zip path given, then settings closed.
                j.Puis(j.Apres<FM_Parametres>(d => Appel(d, "buttonExportFiles_Click", null, EventArgs.Empty)))
                 .Puis(j.Apres<FM_ChoixFichierUserExport>(d => { Champ<CheckBox>(d, "cbAll").Checked = true; Appel(d, "buttonExporter_Click", null, EventArgs.Empty); }))
                 .Puis(Fichier(zip))
                 .Puis(j.Apres<FM_Parametres>(d => d.Close()))
                 .Clic("parametresNOEMIToolStripMenuItem_Click");
                using (var a = ZipFile.OpenRead(zip))
                    Assert.Contains(a.Entries, e => e.Name == "user_print_parameters.xml");

                // The file is deleted so that only the import can bring it back; its content must
                // then match the text read before export.
                File.Delete(fichier);
                j.Puis(j.Apres<FM_Parametres>(d => Appel(d, "buttonImportFiles_Click", null, EventArgs.Empty)))
                 .Puis(Fichier(zip))
                 .Puis(j.Apres<FM_Parametres>(d => d.Close()))
                 .Clic("parametresNOEMIToolStripMenuItem_Click");
                Assert.Equal(contenu, File.ReadAllText(fichier));
            }
        }

        [Fact]
        public void APropos()
        {
            using (var j = new TableauJeu())
            {
                string texte = null;
                // The texts of all controls in the about box are joined, then searched for the
                // expected version text.
                j.Puis(j.Apres<FM_APropos>(d => { texte = string.Join(" ", Tous(d).Select(c => c.Text)); d.Close(); })).Clic("aProposToolStripMenuItem1_Click");
                Assert.Contains("2020.1.0", texte);
            }
        }

        [Fact]
        public void NotificationsVuesSaufMiseAJour()
        {
            var n = S_Notifications.Instance;
            using (var j = new TableauJeu())
            {
                var menu = Champ<ToolStripMenuItem>(j.F, "notificationsToolStripMenuItem");
                // The list is cleared first, so the count shown depends only on the two
                // notifications added here.
                n.clearListeNotifs();
                n.ajoutNotif(new Notification("Nouveau", "Nouvelle notice", "", false));
                n.ajoutNotif(new Notification("Mise à jour", "Version 2020.2 disponible", "", true));
                Assert.Equal("2", menu.Text);
                j.Clic("notificationsToolStripMenuItem_Click");
                // The menu shows 2 before the click, and 1 unseen notification remains after it:
                // the one passed true, titled as an update.
                Assert.Equal(1, n.nbNotifNonVue());
                n.clearListeNotifs();
                // An empty list shows a single space as the menu text.
                Assert.Equal(" ", menu.Text);
            }
        }

        [Fact]
        public void QuitterDemandeDEnregistrer()
        {
            string chemin = Path.Combine(Dir("quitter"), "fin.ent");
            using (var j = new TableauJeu())
            {
                j.DeuxColonnes();
                // Cancel on the question keeps the window shown with nothing saved.
                j.Puis(Boite(DialogResult.Cancel)).Clic("menu_Quitter_Click");
                Assert.True(j.F.Visible);
                // Yes, then a path, saves the list to fin.ent, and the window closes or hides.
                j.Puis(Boite(DialogResult.Yes)).Puis(Fichier(chemin)).Clic("menu_Quitter_Click");
                Assert.True(File.Exists(chemin));
                Assert.True(j.F.IsDisposed || !j.F.Visible);
            }
        }
    }
}
