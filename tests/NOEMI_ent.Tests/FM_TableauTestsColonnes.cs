/*
 * Drives the main window's per-column buttons and right-click menu through TableauJeu, one fresh
 * window per using block. Steps are queued with Puis before the call that opens the windows they
 * answer; Job, or Colonne through Clic, then makes that call and fails if any step is left over.
 * Most tests start from DeuxColonnes (12 and 4 of two parts typed in column 0, 7 and 2 in column
 * 1) or from Helicrab. Results are read back from MaListe.MesStructures, the parts grid and the
 * message box texts the timer keeps.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;
using Noemi;
using Noemi.Metier;
using Noemi.Presentation;
using Xunit;
using static NOEMI_ent.Tests.TableauJeu;

namespace NOEMI_ent.Tests
{
    /// <summary>The columns' "+", "-" and plan buttons and their right-click menu.</summary>
    public class FM_TableauTestsColonnes
    {
        /// <summary>
        /// Finds a column's button in pan_boutons by name prefix and by Tag, which holds the column
        /// index as an int; First throws when no button matches, as for an index past the last
        /// column.
        /// </summary>
        private static Button Bouton(TableauJeu j, string prefixe, int index)
        {
            return Champ<Panel>(j.F, "pan_boutons").Controls.OfType<Button>().First(b => b.Name.StartsWith(prefixe) && (int)b.Tag == index);
        }

        /// <summary>"+" of a new column, a Helicrab tower of 10.35 m chosen and drawn (a list's first: no packing list).</summary>
        private static om_Structure Helicrab(TableauJeu j, int index)
        {
            // The steps match the windows in the order they open: the click in FM_ChoixMateriel
            // opens the tower form, whose OK opens FM_DemandeColisage, answered No. Apres runs
            // each action after the timer's turn, so a window the action opens is answered by the
            // next step.
            j.Puis(j.Apres<FM_ChoixMateriel>(f => Appel(Tous(f).OfType<UC_Materiel>().First(u => u.TypeMat == om_Structure.typeStructure.helicrab), "pictureBoxMateriel_Click", null, EventArgs.Empty)))
             .Puis(j.Apres<Form>(f =>
             {
                 // Apres<Form> accepts whatever window comes next, so the type is checked by name;
                 // the exception goes to Erreur and Job rethrows it with the unexpected window's
                 // name.
                 if (f.GetType().Name != "FM_Helicrab") throw new Exception(f.GetType().Name);
                 Champ<ComboBox>(f, "cbbVerin").SelectedValue = "srv";
                 Champ<ComboBox>(f, "cbbCale").SelectedValue = "cp";
                 Champ<TextBox>(f, "textBoxHauteur").Text = "10.35";
                 Appel(f, "bt_Ok_Click", null, EventArgs.Empty);
             }))
             .Puis(j.Apres<FM_DemandeColisage>(f => f.DialogResult = DialogResult.No))
             .Job(() => Appel(j.F, "bt_nouveau_Click", Bouton(j, "bt_Vert", index), EventArgs.Empty));
            return j.F.MaListe.MesStructures[index];
        }

        [Fact]
        public void ChoisirLeMaterielDUneColonne()
        {
            using (var j = new TableauJeu())
            {
                var s = Helicrab(j, 0);
                Assert.IsType<om_Helicrab>(s);
                Assert.True(s.loaded);
                Assert.True(Nb(s, "190049-7") > 0, string.Join(" ", s.mesCompteursPiece.Select(c => c.piece.Reference)));
                Assert.Equal(2, j.F.MaListe.MesStructures.Count);
            }
        }

        [Fact]
        public void SupprimerUneColonne()
        {
            using (var j = new TableauJeu())
            {
                j.DeuxColonnes();
                int n = j.F.MaListe.MesStructures.Count;
                j.Puis(Boite(DialogResult.No)).Job(() => Appel(j.F, "bt_Suppr_Click", Bouton(j, "bt_Suppr", 0), EventArgs.Empty));
                Assert.Equal(n, j.F.MaListe.MesStructures.Count);
                j.Puis(Boite(DialogResult.Yes)).Job(() => Appel(j.F, "bt_Suppr_Click", Bouton(j, "bt_Suppr", 0), EventArgs.Empty));
                Assert.Equal(n - 1, j.F.MaListe.MesStructures.Count);
                // The former column 1 now sits at index 0: it has none of 023641-4, which only the
                // removed column held, and keeps its 7 of 023705-7. 023699-2 had 4 in column 0 and
                // 2 in column 1, so its total over the list falls from 6 to 2.
                Assert.Equal(0, Nb(j.F.MaListe.MesStructures[0], "023641-4"));
                Assert.Equal(7, Nb(j.F.MaListe.MesStructures[0], "023705-7"));
                Assert.Equal(2, Champ<CollectionPiece>(j.F, "Piece_collec_All").Cast<om_Piece>().First(p => p.Reference == "023699-2").total);
                // The parts grid's columns keep a name each, that of their place.
                var g = Champ<DataGridView>(j.F, "dgv_Pieces");
                // Each structure takes two grid columns after Total, the same pair Quantite
                // reaches with 2 * colonne, and the ones left are numbered from 1 again.
                Assert.Equal(new[] { "PiecesU1", "PiecesT1", "PiecesU2", "PiecesT2" }, g.Columns.Cast<DataGridViewColumn>().Skip(g.Columns["Total"].Index + 1).Select(c => c.Name));
            }
        }

        [Fact]
        public void UneColonneVerrouilleeNeSeSupprimeNiNeSeRemplace()
        {
            using (var j = new TableauJeu())
            {
                j.DeuxColonnes();
                int n = j.F.MaListe.MesStructures.Count;
                j.Colonne(0, "verouillerColonneToolStripMenuItem_Click");
                Assert.True(j.F.MaListe.MesStructures[0].isLock);
                // No step is queued, so the refusal box is closed with Reponse and only its title
                // and text are kept in Boites.
                j.Job(() => Appel(j.F, "bt_Suppr_Click", Bouton(j, "bt_Suppr", 0), EventArgs.Empty));
                Assert.Equal(n, j.F.MaListe.MesStructures.Count);
                Assert.Contains("Suppression: Struct verouille", j.Boites);
                j.Boites.Clear();
                // Pasting column 1 over the locked column 0 changes nothing: its 12 stay and the
                // same refusal shows.
                j.Colonne(1, "copierContextToolStripMenuItem_Click_1");
                j.Colonne(0, "collerContextToolStripMenuItem_Click_1");
                Assert.Equal(12, Nb(j.F.MaListe.MesStructures[0], "023641-4"));
                Assert.Contains("Suppression: Struct verouille", j.Boites);
                // The lock entry toggles, so this second click unlocks the column.
                j.Colonne(0, "verouillerColonneToolStripMenuItem_Click");
                Assert.False(j.F.MaListe.MesStructures[0].isLock);
            }
        }

        [Fact]
        public void CopierCollerUneColonneEtSaListe()
        {
            using (var j = new TableauJeu())
            {
                j.DeuxColonnes();
                j.Colonne(0, "copierContextToolStripMenuItem_Click_1");
                // Column 1 weighs (its typed parts): the user is asked first, and answers yes.
                j.Puis(Boite(DialogResult.Yes)).Colonne(1, "collerContextToolStripMenuItem_Click_1");
                var l = j.F.MaListe.MesStructures;
                // Pasting replaces column 1's counts rather than adding to them: its 7 of 023705-7
                // are gone and 023699-2 reads 4, not 4 + 2.
                Assert.Equal(12, Nb(l[1], "023641-4"));
                Assert.Equal(4, Nb(l[1], "023699-2"));
                Assert.Equal(0, Nb(l[1], "023705-7"));
                int n = l.Count;
                // Inserting the copy at index 0 adds a structure and moves the original to index
                // 1, so both hold 12.
                j.Colonne(0, "insererColonneCopieeContextToolStripMenuItem_Click");
                Assert.Equal(n + 1, j.F.MaListe.MesStructures.Count);
                Assert.Equal(12, Nb(j.F.MaListe.MesStructures[0], "023641-4"));
                Assert.Equal(12, Nb(j.F.MaListe.MesStructures[1], "023641-4"));
            }
        }

        [Fact]
        public void CollerLaListeDesPiecesDUneStructure()
        {
            using (var j = new TableauJeu())
            {
                var h = Helicrab(j, 0);
                j.Colonne(0, "copierContextToolStripMenuItem_Click_1");
                j.Colonne(1, "collerListeDesPiècesToolStripMenuItem_Click");
                var s = j.F.MaListe.MesStructures[1];
                // The pasted column is a structure with no material: each automatic count of the
                // tower arrives as a typed count, and none is automatic.
                Assert.False(s.loaded);
                Assert.Equal("", s.NomMateriel);
                Assert.All(h.mesCompteursPiece.Where(c => c.nombreAuto > 0), c => Assert.Equal(c.nombreAuto, s.mesCompteursPiece.Single(x => x.piece == c.piece).nombreUser));
                Assert.All(s.mesCompteursPiece, c => Assert.Equal(0, c.nombreAuto));
                Assert.Equal(3, j.F.MaListe.MesStructures.Count);
            }
        }

        [Fact]
        public void CollerLaListeDesPiecesGardeLesQuantitesSaisies()
        {
            using (var j = new TableauJeu())
            {
                j.DeuxColonnes();
                j.Colonne(0, "copierContextToolStripMenuItem_Click_1");
                // Column 1 already holds typed parts, so a confirmation comes first. Column 0's
                // typed counts then replace column 1's: 023699-2 reads 4, not 2 or 6.
                j.Puis(Boite(DialogResult.Yes)).Colonne(1, "collerListeDesPiècesToolStripMenuItem_Click");
                var s = j.F.MaListe.MesStructures[1];
                Assert.Equal(12, Nb(s, "023641-4"));
                Assert.Equal(4, Nb(s, "023699-2"));
            }
        }

        [Fact]
        public void InsererLeDecompteDUnAutreProjet()
        {
            string chemin = Path.Combine(Dir("decompte-autre-projet"), "autre.ent");
            using (var j = new TableauJeu())
            {
                j.DeuxColonnes();
                j.F.sauve(chemin);
            }
            using (var j = new TableauJeu())
            {
                j.Puis(Fichier(chemin));
                j.Colonne(0, "insererDecompteExistantToolStripMenuItem_Click");
                var s = j.F.MaListe.MesStructures[0];
                // The inserted column takes the file name without extension as its comment and
                // sums the saved columns per part: 023699-2 gives 4 + 2 = 6, the others appear in
                // one column only.
                Assert.Equal("autre", s.Commentaire);
                Assert.Equal(12, Nb(s, "023641-4"));
                Assert.Equal(6, Nb(s, "023699-2"));
                Assert.Equal(7, Nb(s, "023705-7"));
                Assert.Equal(2, j.F.MaListe.MesStructures.Count);
            }
        }

        [Fact]
        public void ImporterDesPiecesDepuisExcel()
        {
            string xlsx = Path.Combine(Dir("import-excel"), "pieces.xlsx");
            using (var wb = new ClosedXML.Excel.XLWorkbook())
            {
                var ws = wb.AddWorksheet("Commande");
                // Reference in A, designation in B, quantity in C; row 3 repeats 023641-4 with no
                // designation, and the test expects its 2 added to row 1's 5, giving 7.
                ws.Cell(1, 1).Value = "023641-4"; ws.Cell(1, 2).Value = "Anneau"; ws.Cell(1, 3).Value = 5;
                ws.Cell(2, 1).Value = "023705-7"; ws.Cell(2, 2).Value = "GC"; ws.Cell(2, 3).Value = 3;
                ws.Cell(3, 1).Value = "023641-4"; ws.Cell(3, 3).Value = 2;
                wb.SaveAs(xlsx);
            }
            using (var j = new TableauJeu())
            {
                // The first step's click opens the file dialog that Fichier answers; the third
                // step then matches the same FM_ImportExcel window again, as Tick passes over only
                // message boxes already answered.
                j.Puis(j.Apres<FM_ImportExcel>(f => Appel(f, "buttonImportDeExcel_Click", null, EventArgs.Empty)))
                 .Puis(Fichier(xlsx))
                 .Puis(j.Apres<FM_ImportExcel>(f =>
                 {
                     Champ<ComboBox>(f, "comboBoxSheets").SelectedIndex = 0;
                     Champ<RadioButton>(f, "radioButtonNon").Checked = true;
                     Champ<ComboBox>(f, "cb_selection_column_ref").SelectedItem = "A";
                     Champ<ComboBox>(f, "cb_select_column_designation").SelectedItem = "B";
                     Champ<ComboBox>(f, "cb_select_column_quantite").SelectedItem = "C";
                     Appel(f, "button_insert_line_Click", null, EventArgs.Empty);
                 }));
                j.Colonne(0, "buttonImportExcel_Click");
                var s = j.F.MaListe.MesStructures.First(x => x.NomMateriel == "IMPORT EXCEL");
                Assert.Equal(7, Nb(s, "023641-4"));
                Assert.Equal(3, Nb(s, "023705-7"));
            }
        }

        [Fact]
        public void LeMailJointLesPlansDesStructures()
        {
            using (var j = new TableauJeu())
            {
                var s = Helicrab(j, 0);
                Microsoft.Office.Interop.Outlook.Application.Journal.Clear();
                j.Puis(j.Apres<FM_Mail>(d =>
                {
                    // Only the plan box is checked, so the single logged mail carries just the
                    // plan.
                    Champ<CheckBox>(d, "cb_FichierNoemi").Checked = false;
                    Champ<CheckBox>(d, "cb_Plan").Checked = true;
                    Champ<CheckBox>(d, "cb_Liste").Checked = false;
                    Appel(d, "BT_Valider_Click", null, EventArgs.Empty);
                })).Clic("m_envoyerParMailToolStripMenuItem_Click");
                // The second '|'-separated field of the one journal entry is read as the attached
                // plan's path, backslashes turned to slashes.
                string plan = Microsoft.Office.Interop.Outlook.Application.Journal.Single().Split('|')[1].Trim().Replace('\\', '/');
                Assert.EndsWith(s.NomStructure + "-tmp.dxf", plan);
                Assert.Contains("25m200", File.ReadAllText(plan));
            }
        }

        [Fact]
        public void PlansDUneColonne()
        {
            string dxf = Path.Combine(Dir("plans-colonne"), "plan.dxf");
            using (var k = Registry.ClassesRoot.CreateSubKey(".dxf")) k.SetValue("", "DXF.Viewer");
            using (var j = new TableauJeu())
            {
                var s = Helicrab(j, 0);
                var bt = Bouton(j, "bt_Plan3D", 0);
                // Several plans: FM_ChoixPlan, the DXF chosen; no program opens .dxf files here.
                j.Puis(j.Apres<FM_ChoixPlan>(f => Appel(f.Controls.Cast<Control>().SelectMany(Tous).OfType<UC_Plan>().First(u => u.TypePlan == PlanType.Dxf), "OnClickPlan")))
                 .Job(() => Appel(j.F, "bt_Plan3D_Click", bt, EventArgs.Empty));
                string temp = (Constante.tempPath + "\\" + s.NomStructure + "-tmp.dxf").Replace('\\', '/');
                Assert.Contains("INSERT", File.ReadAllText(temp));
                // The test only checks that a window of type MessageBoxDWGTrueView is among the
                // open forms after the plan is made.
                Assert.Contains(Application.OpenForms.Cast<Form>(), f => f.GetType().Name == "MessageBoxDWGTrueView");

                // Saving the plan from the column menu goes through a file dialog, answered with
                // the path in the folder Dir has just emptied.
                j.Puis(Fichier(dxf));
                j.Colonne(0, "enregistrerLePlanContextToolStripMenuItem_Click");
                string texte = File.ReadAllText(dxf);
                Assert.Contains("ENTITIES", texte);
                Assert.Contains("25m200", texte);
            }
        }
    }
}
