using System.Linq;
using Noemi.Metier;
using Noemi.Metier.Volume;
using Xunit;
using static NOEMI_ent.Tests.TableauJeu;

namespace NOEMI_ent.Tests
{
    /// <summary>
    /// Alsazo v2: a column's copy/paste (FM_Tableau.copier/coller) and the cancel of
    /// a reopened editor (openCrabv2 puts back the copy taken at opening) both go through
    /// om_AlsazoV2.copier, and the copy is drawn again from its settings.
    /// </summary>
    public class EditorsAlsazoV2CopieTests
    {
        [Fact]
        public void colonne_copiee_collee_garde_ses_diagonales_en_zigzag_et_ses_options()
        {
            using (var j = new TableauJeu())
            {
                // What the editor's pages set: zigzag bracing every 2 levels over 2 bays
                // (PageDiagonales), floors not on every level (PageAcces), a pedestrian passage
                // (majPassagePieton, then the Metier calls of the canvas refresh:
                // createListeShapeFace, redefineStructure), a tarpaulin (load page, PageAmarrages).
                var s = new om_AlsazoV2(0, Champ<CollectionPiece>(j.F, "Piece_collec_All"), j.F.MaListe.MonDecompte);
                s.isPalee = false;
                s.ecartHauteurContreventement = 2;
                s.demiLongueurMailleContreventement = 2;
                s.isPlancherTousNiv = false;
                s.structure.isPassagePieton = true;
                s.createNiveauPassagePieton();
                s.majOptionPassagePieton();
                foreach (StructureRow r in s.structure.rows)
                    foreach (MailleVolume m in r.mailles)
                        foreach (INiveau n in m.niveaux.Reverse())
                            n.redefineBloc();
                s.calculVent.paramDescente.couverture = "bache";
                s.structure.optionAmarrage.typeBache = s.structure.optionAmarrage.listeTypeBache.First(b => b.idp == "bache");
                // Filed in column 0 as the editor's OK files it.
                s.loaded = true;
                j.F.MaListe.remplacerStructure(0, s);
                Appel(j.F, "AjouterColonneVide", 1);
                Appel(j.F, "majTableau");

                j.Colonne(0, "copierContextToolStripMenuItem_Click_1");
                j.Colonne(1, "collerContextToolStripMenuItem_Click_1");
                var copie = (om_AlsazoV2)j.F.MaListe.MesStructures[1];

                var plan = Editors.Inserts(Editors.PlanDxf(j.F, s));
                Assert.Equal(plan, Editors.Inserts(Editors.PlanDxf(j.F, copie)));
                Assert.Equal(s.structure.rows[1].mailles.Select(m => m.niveaux.Count(n => n.isDiagoExt)),
                    copie.structure.rows[1].mailles.Select(m => m.niveaux.Count(n => n.isDiagoExt)));
                Assert.Equal("bache", copie.calculVent.paramDescente.couverture);
            }
        }
    }
}
