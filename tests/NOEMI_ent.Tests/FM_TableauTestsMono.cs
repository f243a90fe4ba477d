using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Presentation;
using Xunit;
using static NOEMI_ent.Tests.Editors;

namespace NOEMI_ent.Tests
{
    /// <summary>Paths of the main program that Mono's WinForms ended in an error.</summary>
    public class FM_TableauTestsMono
    {
        [Fact]
        public void PremierHelicrab_montre_sa_colonne_et_la_question_du_colisage()
        {
            using (FM_Tableau t = Tableau(colonneEnPlus: false))
            {
                Modales m = null;
                using (m = new Modales(Modales.Choix(om_Structure.typeStructure.helicrab), f =>
                {
                    Champ<TextBox>(f, "textBoxHauteur").Text = "10.35";
                    Clic(f, "bt_Ok_Click");
                }, f => f.Close()))
                {
                    Bouton(t, 0).PerformClick();
                    m.Verifier();
                }
                Assert.Empty(m.Textes);
                // The packing question follows the column's counts.
                Assert.Equal(new[] { "FM_ChoixMateriel", "FM_Helicrab", "FM_DemandeColisage" }, m.Fenetres);
                var g = Champ<DataGridView>(t, "dgv_Pieces");
                int c = g.Columns["Total"].Index + 1;
                var visibles = g.Rows.Cast<DataGridViewRow>().Where(r => r.Visible).ToList();
                Assert.Equal(5, visibles.Count);
                Assert.All(visibles, r => Assert.NotEqual(0, Convert.ToInt32(r.Cells[c].Value)));
            }
        }

        /// <summary>
        /// A file given on the command line, as FM_Start opens it (FM_Start.ChargerNoemi: empty
        /// rows hidden, then the list loaded), then Appli > Nouvelle liste and a quantity typed.
        /// </summary>
        [Fact]
        public void FichierDonneAuDemarrage_puis_NouvelleListe()
        {
            string chemin = System.IO.Path.Combine(TableauJeu.Dir("mono"), "liste.ent");
            using (var j = new TableauJeu())
            {
                j.DeuxColonnes();
                j.Puis(TableauJeu.Fichier(chemin)).Clic("menu_enregistrer_Click");
            }
            using (var j = new TableauJeu())
            {
                j.Job(() => { j.F.masquerLigneVide(); j.F.chargerListe(chemin); j.F.isSave = true; });
                Assert.Empty(j.Boites);
                var g = TableauJeu.Champ<DataGridView>(j.F, "dgv_Pieces");
                int c = g.Columns["Total"].Index + 1;
                var visibles = g.Rows.Cast<DataGridViewRow>().Where(r => r.Visible).Select(r => ((om_Piece)r.DataBoundItem).Reference + "=" + r.Cells[c].Value + "+" + r.Cells[c + 2].Value);
                Assert.Equal(new[] { "023641-4=12+", "023699-2=4+2", "023705-7=+7" }, visibles.OrderBy(x => x));

                j.Clic("nouvelleListeToolStripMenuItem_Click");
                Assert.Single(j.F.MaListe.MesStructures);
                TableauJeu.Quantite(j.F, 0, "023641-4", 3);
                Assert.Equal(3, TableauJeu.Nb(j.F.MaListe.MesStructures[0], "023641-4"));
                Assert.Empty(j.Boites);
            }
        }

        /// <summary>Closing the parts manager after a part is added: ajouterPiece focuses the chosen part, with no error.</summary>
        [Fact]
        public void FermerLeGestionnaireDePieces_sans_erreur()
        {
            Noemi.Metier.om_Piece choisie = null;
            using (var j = new TableauJeu())
            {
                j.Puis(j.Apres<FM_GestionPieces>(g => TableauJeu.Appel(g, "bt_AjouterPiece_Click", null, EventArgs.Empty)))
                 .Puis(j.Apres<FM_AjoutPiece>(a => { a.Ref = "USR-" + DateTime.Now.Ticks; a.Designation = "Console spéciale"; a.Poids = 3m; TableauJeu.Appel(a, "bt_Ok_Click", null, EventArgs.Empty); }))
                 .Puis(j.Apres<FM_GestionPieces>(g => { choisie = g.SelectedPiece; g.Close(); }))
                 .Clic("ajouterPieceToolStripMenuItem_Click");
                Assert.True(j.Boites.Count == 0, string.Join(" | ", j.Boites));
                // The part chosen in the manager is the grid's current row.
                Assert.Equal(choisie.Reference, ((Noemi.Metier.om_Piece)TableauJeu.Champ<DataGridView>(j.F, "dgv_Pieces").CurrentRow.DataBoundItem).Reference);
            }
        }

        /// <summary>
        /// Ten columns, the parts grid then the plans grid dragged to their far right through their
        /// scroll bars: the button panel and the other grid follow, no error box.
        /// </summary>
        [Fact]
        public void DefilerLesGrillesAuBout_lesBoutonsSuivent()
        {
            using (var j = new TableauJeu())
            {
                for (int i = 0; i < 9; i++) j.Colonne(i, "ajoutColManContextToolStripMenuItem_Click");
                Application.DoEvents();
                var g = TableauJeu.Champ<DataGridView>(j.F, "dgv_Pieces");
                var p = TableauJeu.Champ<DataGridView>(j.F, "dgv_Plans");
                var pan = TableauJeu.Champ<Panel>(j.F, "pan_boutons");
                Func<DataGridView, int> auBout = d =>
                {
                    var barre = (ScrollBar)typeof(DataGridView).GetProperty("HorizontalScrollBar", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(d);
                    barre.Value = barre.Maximum - barre.LargeChange + 1;
                    TableauJeu.Appel(barre, "OnScroll", new ScrollEventArgs(ScrollEventType.ThumbPosition, 0, barre.Value, ScrollOrientation.HorizontalScroll));
                    return barre.Value;
                };
                int bout = auBout(g);
                Assert.True(j.Boites.Count == 0, string.Join(" | ", j.Boites));
                Assert.Equal(bout, p.HorizontalScrollingOffset);
                Assert.Equal(bout, pan.HorizontalScroll.Value);
                // The last column is brought into view.
                Assert.True(g.GetColumnDisplayRectangle(g.Columns["PiecesU10"].Index, false).X < g.Width);

                auBout(p);
                Assert.True(j.Boites.Count == 0, string.Join(" | ", j.Boites));
                Control dernier = pan.Controls["bt_VertJ"];
                Assert.InRange(dernier.Left, 0, pan.ClientSize.Width - dernier.Width);
            }
        }
    }
}
