/*
 * Drives the real table window and its editor dialogs to check that a counted Helicrab column gets
 * a weight and can be copied, pasted and pasted as a parts list into another column. It also
 * checks that a circular structure with packing and a Helicrab fill a packing column with crate
 * parts and give a transport length. The tests click through the helpers TableauJeu, Editors and
 * Modales, which hand each modal window the click opens to the action given for it.
 * BlocsNonDefinis is a standalone helper that scans DXF text for inserted block names that have no
 * BLOCK definition.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Presentation;
using Noemi.Presentation.Helicrab;
using Noemi.Presentation.Transport;
using Xunit;

namespace NOEMI_ent.Tests
{
    /// <summary>
    /// The data that the jobs rest on, as the build ships it: the parts' weights (copy of a
    /// column), the packing rules and the plan blocks.
    /// </summary>
    public class MainProgramDataTests
    {
        /// <summary>The blocks a saved DXF plan inserts that it does not define (names compared as CAD does, whatever the case).</summary>
        public static List<string> BlocsNonDefinis(string dxf)
        {
            // DXF text is a flat run of group-code and value lines, so removing CR and trimming
            // lets a padded code such as "  0" compare as "0" whatever the line endings.
            string[] l = dxf.Replace("\r", "").Split('\n').Select(x => x.Trim()).ToArray();
            var inseres = new List<string>();
            var definis = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            // The bound keeps l[i + 1], the value after a code, inside the array.
            for (int i = 0; i + 1 < l.Length; i++)
            {
                // Only an entity start (code 0) whose type is INSERT or BLOCK matters; every other
                // line is skipped.
                if (l[i] != "0" || (l[i + 1] != "INSERT" && l[i + 1] != "BLOCK")) continue;
                // Reads the entity's pairs two lines at a time until the next code 0, and takes
                // only the first code 2 as the name. For example, "0 / INSERT / 8 / calque / 2 /
                // ti100" skips the layer pair and records ti100 as inserted.
                for (int j = i + 2; j + 1 < l.Length && l[j] != "0"; j += 2)
                    if (l[j] == "2") { (l[i + 1] == "BLOCK" ? (ICollection<string>)definis : inseres).Add(l[j + 1]); break; }
            }
            // The case-insensitive set matches an insert of "TI100" to a BLOCK "ti100". Distinct
            // reports each undefined name once, in the order of its first insert.
            return inseres.Where(n => !definis.Contains(n)).Distinct().ToList();
        }

        /// <summary>
        /// Raises the right-button mouse-down on the column's bt_Vert button whose Tag is the
        /// index. That sets up the context menu for that column; the menu is then closed and the
        /// named entry returned, so its Enabled state can be read or it can be clicked.
        /// </summary>
        private static ToolStripMenuItem Menu(TableauJeu j, int index, string entree)
        {
            Button bt = TableauJeu.Champ<Panel>(j.F, "pan_boutons").Controls.OfType<Button>().First(b => b.Name.StartsWith("bt_Vert") && (int)b.Tag == index);
            TableauJeu.Appel(j.F, "bt_nouveau_MouseDown", bt, new MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0));
            TableauJeu.Champ<ContextMenuStrip>(j.F, "CM_Options").Close();
            return TableauJeu.Champ<ToolStripMenuItem>(j.F, entree);
        }

        [Fact]
        public void une_colonne_comptee_pese_et_se_copie_par_son_menu()
        {
            using (var j = new TableauJeu())
            {
                // Column 0 is still empty, so Copy must be off.
                Assert.False(Menu(j, 0, "copierToolStripMenuItem").Enabled);
                // The chain picks Helicrab in the material chooser, fills the editor (jack srv,
                // shim cp, height 10.35) and declines packing with No. Job then clicks column 0's
                // new button, which opens these windows in turn.
                j.Puis(j.Apres<FM_ChoixMateriel>(f => TableauJeu.Appel(TableauJeu.Tous(f).OfType<UC_Materiel>().First(u => u.TypeMat == om_Structure.typeStructure.helicrab), "pictureBoxMateriel_Click", null, EventArgs.Empty)))
                 .Puis(j.Apres<FM_Helicrab>(f =>
                 {
                     TableauJeu.Champ<ComboBox>(f, "cbbVerin").SelectedValue = "srv";
                     TableauJeu.Champ<ComboBox>(f, "cbbCale").SelectedValue = "cp";
                     TableauJeu.Champ<TextBox>(f, "textBoxHauteur").Text = "10.35";
                     TableauJeu.Appel(f, "bt_Ok_Click", null, EventArgs.Empty);
                 }))
                 .Puis(j.Apres<FM_DemandeColisage>(f => f.DialogResult = DialogResult.No))
                 .Job(() => TableauJeu.Appel(j.F, "bt_nouveau_Click", TableauJeu.Champ<Panel>(j.F, "pan_boutons").Controls.OfType<Button>().First(b => b.Name.StartsWith("bt_Vert") && (int)b.Tag == 0), EventArgs.Empty));
                // l is the window's live list, so l[1] read after the paste shows the pasted
                // column.
                var l = j.F.MaListe.MesStructures;
                om_Structure tour = l[0];
                // The counted parts at the placeholder 10 kg each.
                Assert.Equal(10m * tour.mesCompteursPiece.Sum(c => c.nombre), tour.PoidsStructure);
                // Rules out the earlier equality holding as 0 = 0 with no parts counted.
                Assert.True(tour.PoidsStructure > 0);

                ToolStripMenuItem copier = Menu(j, 0, "copierToolStripMenuItem");
                Assert.True(copier.Enabled);
                j.Job(() => copier.PerformClick());
                // Paste into the empty column: no question.
                ToolStripMenuItem coller = Menu(j, 1, "collerToolStripMenuItem");
                // Column 1 is empty, so no answer is queued and the paste must not ask anything.
                Assert.True(coller.Enabled);
                j.Job(() => coller.PerformClick());
                // The paste gives a Helicrab of the same weight, not just a copy of the counts.
                Assert.IsType<om_Helicrab>(l[1]);
                Assert.Equal(tour.PoidsStructure, l[1].PoidsStructure);
                // Once something is copied, inserting the copied column is offered even over the
                // filled column 0.
                Assert.True(Menu(j, 0, "insererColonneCopieeToolStripMenuItem").Enabled);
                // The parts list over a column that weighs: asked first.
                j.Puis(TableauJeu.Boite(DialogResult.Yes)).Job(() => Menu(j, 1, "collerListeDesPiècesToolStripMenuItem").PerformClick());
                // The Yes given before the click went to a warning box, whose text Boites keeps.
                Assert.Contains(j.Boites, b => b.Contains("Avertissement"));
                om_Structure liste = l[1];
                // Pasting only the parts list leaves loaded false, which sets it apart from a full
                // column paste, but the weight still matches.
                Assert.False(liste.loaded);
                Assert.Equal(tour.PoidsStructure, liste.PoidsStructure);
            }
        }

        [Fact]
        public void un_Circulaire_et_un_Helicrab_avec_colisage_donnent_leurs_colis_et_une_longueur_de_transport()
        {
            using (FM_Tableau t = Editors.Tableau(colonneEnPlus: false))
            {
                // The circular editor gets height 6 and diameter 10; the next window is answered
                // with buttonOui, which accepts packing, so a packing column is added at index 1.
                using (var m = new Modales(Modales.Choix(om_Structure.typeStructure.circulaire), f =>
                {
                    Editors.Champ<TextBox>(f, "textBoxHauteur").Text = "6";
                    Editors.Champ<TextBox>(f, "textBoxDiametre").Text = "10";
                    Editors.Clic(f, "bt_Ok_Click");
                }, d => Editors.Champ<Button>(d, "buttonOui").PerformClick()))
                {
                    Editors.Bouton(t, 0).PerformClick();
                    m.Verifier();
                }
                var colis = Assert.IsType<om_Colisage>(t.MaListe.MesStructures[1]);
                // The index of the last column, the empty one after the packing column, is taken
                // before the Helicrab is added there.
                int suivante = t.MaListe.MesStructures.Count - 1;
                using (var m = new Modales(Modales.Choix(om_Structure.typeStructure.helicrab), f =>
                {
                    Editors.Champ<ComboBox>(f, "cbbVerin").SelectedValue = "srv";
                    Editors.Champ<ComboBox>(f, "cbbCale").SelectedValue = "cp";
                    Editors.Champ<TextBox>(f, "textBoxHauteur").Text = "10.35";
                    Editors.Clic(f, "bt_Ok_Click");
                }))
                {
                    Editors.Bouton(t, suivante).PerformClick();
                    m.Verifier();
                }
                Assert.IsType<om_Helicrab>(t.MaListe.MesStructures[suivante]);
                // By the shipped rules: 8 pins, 6 couplers and 12 NC parts make 2.6 crates (3), the
                // Helicrab's trap door a deck cradle.
                Assert.Equal("011158-3=1 011165-8=3", string.Join(" ", Editors.Pieces(colis).OrderBy(p => p.Key).Select(p => p.Key + "=" + p.Value)));
                // The plan button with Tag 1 belongs to the packing column; its click fills the
                // window kept in the fmTransport field.
                Button plan = Editors.Champ<Panel>(t, "pan_boutons").Controls.OfType<Button>().First(b => b.Name.StartsWith("bt_Plan3D") && (int)b.Tag == 1);
                Editors.Appel(t, "bt_Plan3D_Click", plan, EventArgs.Empty);
                var transport = Editors.Champ<FM_Transport>(t, "fmTransport");
                Assert.Equal("4 ml", Editors.Champ<Label>(transport, "lb_ValMl").Text);
                transport.Dispose();
            }
        }
    }
}
