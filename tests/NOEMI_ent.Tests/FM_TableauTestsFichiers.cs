/*
 * Saves a list to a .ent file, replaces it with a new list, then reopens the file and checks that
 * structures, counts and the client name come back.
 */
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Windows.Forms;
using Noemi.Metier;
using Xunit;
using static NOEMI_ent.Tests.TableauJeu;

namespace NOEMI_ent.Tests
{
    /// <summary>New list, open (several files merge), save (project files .ent).</summary>
    public class FM_TableauTestsFichiers
    {
        [Fact]
        public void EnregistrerPuisRouvrir()
        {
            string d = Dir("enregistrer");
            string chemin = Path.Combine(d, "projet.ent");
            using (var j = new TableauJeu())
            {
                j.DeuxColonnes();
                // The structure count is kept to compare against the reopened list.
                int n = j.F.MaListe.MesStructures.Count;
                Champ<TextBox>(j.F, "tb_client").Text = "Client A";
                j.Puis(Fichier(chemin)).Clic("menu_enregistrer_Click");
                Assert.True(j.F.isSave);
                // The .ent file is gzip-compressed XML containing an om_Liste element.
                using (var gz = new GZipStream(File.OpenRead(chemin), CompressionMode.Decompress))
                    Assert.Contains("<om_Liste", new StreamReader(gz).ReadToEnd());

                j.Clic("nouvelleListeToolStripMenuItem_Click");
                // A new list holds a single structure with no parts counted.
                Assert.Single(j.F.MaListe.MesStructures);
                Assert.Equal(0, Nb(j.F.MaListe.MesStructures[0], "023641-4"));

                j.Puis(Fichier(chemin)).Clic("menu_ouvrir_Click");
                var l = j.F.MaListe;
                // On failure the message lists the windows and boxes seen, which helps explain a
                // rejected open.
                Assert.True(n == l.MesStructures.Count, string.Join(" | ", j.Fenetres.Concat(j.Boites)));
                Assert.Equal("Client A", l.nom_entreprise);
                Assert.Equal(12, Nb(l.MesStructures[0], "023641-4"));
                Assert.Equal(4, Nb(l.MesStructures[0], "023699-2"));
                Assert.Equal(7, Nb(l.MesStructures[1], "023705-7"));
                Assert.Equal(2, Nb(l.MesStructures[1], "023699-2"));
                Assert.Equal("Client A", Champ<TextBox>(j.F, "tb_client").Text);
            }
        }
    }
}
