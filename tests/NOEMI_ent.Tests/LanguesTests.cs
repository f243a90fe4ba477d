using System.Windows.Forms;
using Noemi.Utilitaires;
using Xunit;
using static NOEMI_ent.Tests.TableauJeu;

namespace NOEMI_ent.Tests
{
    /// <summary>
    /// The language chosen in the menu, once the program is started again, in the main
    /// window's menus and in the program's messages (the satellite assemblies en, nl, pt-BR).
    /// </summary>
    public class LanguesTests
    {
        /// <summary>The menu's choice, then a new start: a menu's text and the empty-list print's message.</summary>
        private static void Choisir(string entree, string[] options, string menu, string message)
        {
            using (var j = new TableauJeu(options))
                j.ClicSur("langueToolStripMenuItem_Click", entree);
            using (var j = new TableauJeu(options))
            {
                Assert.Equal(menu, Champ<ToolStripMenuItem>(j.F, "nouvelleListeToolStripMenuItem").Text);
                j.Clic("imprimerToolStripMenuItem_Click");
                Assert.Contains(message, j.Boites);
            }
        }

        [Fact]
        public void AnglaisEtNeerlandaisAuDemarrageSuivant()
        {
            string avant = S_WinReg.Instance.getParamReg("Langage");
            try
            {
                Choisir("anglaisToolStripMenuItem", new string[0], "New list", "Printing a: Print cancelled");
                Choisir("neerlandaisToolStripMenuItem", new string[0], "Nieuwe lijst", "Afdrukken a: Afdrukken geannuleerd");
            }
            finally { S_WinReg.Instance.setParamReg("Langage", avant ?? "fr-FR"); }
        }

        [Fact]
        public void BresilienAvecSonOptionDeLicence()
        {
            string avant = S_WinReg.Instance.getParamReg("Langage");
            try
            {
                Choisir("bresilienToolStripMenuItem", new[] { "BR" }, "Nova lista", "Impressão a: Impressão cancelada");
                // Started without the option, the licence check sends the program back to French.
                using (var j = new TableauJeu())
                    Assert.Equal("Nouvelle liste", Champ<ToolStripMenuItem>(j.F, "nouvelleListeToolStripMenuItem").Text);
            }
            finally { S_WinReg.Instance.setParamReg("Langage", avant ?? "fr-FR"); }
        }
    }
}
