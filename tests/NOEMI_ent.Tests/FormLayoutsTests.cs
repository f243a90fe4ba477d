/*
 * Drives two forms through xUnit: the licence dialog must keep Ok disabled and inert until its box
 * is ticked, and the PRE form must paint a visible plan, then accept typed dimensions and put a
 * PRE structure first in the list. The lambdas given to Quand act on a form of the named type, and
 * each test ends by requiring that no error or exception was recorded.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Presentation;
using Noemi.Presentation.Activ;
using Noemi.Presentation.Calcul;
using Xunit;
using static NOEMI_ent.Tests.EditeursJeu;

namespace NOEMI_ent.Tests
{
    /// <summary>What the forms' layouts (.resx) must hold for their jobs.</summary>
    public class FormLayoutsTests
    {
        /// <summary>The licence acceptance (FM_Start.ShowFmLicence): Ok stays greyed until the box is ticked.</summary>
        [Fact]
        public void Licence_Ok_grise_tant_que_la_case_n_est_pas_cochee()
        {
            using (var e = new EditeursJeu())
            {
                e.Quand<FM_ValidLicence>(f =>
                {
                    var ok = Champ<Button>(f, "buttonOk");
                    Assert.False(ok.Enabled);
                    ok.PerformClick();
                    // A click on the disabled button must leave DialogResult at None, so the
                    // dialog stays open.
                    Assert.Equal(DialogResult.None, f.DialogResult);
                    Champ<CheckBox>(f, "checkBoxLicence").Checked = true;
                    Assert.True(ok.Enabled);
                    ok.PerformClick();
                });
                // ShowDialog returns when the handler's second click closes the dialog, and the
                // result must be OK.
                using (var f = new FM_ValidLicence())
                    Assert.Equal(DialogResult.OK, f.ShowDialog());
                Assert.Null(e.Erreur);
            }
        }

        /// <summary>A new PRE draws its plan in its panel (no GDI+ error), then validates.</summary>
        [Fact]
        public void PRE_dessine_son_plan()
        {
            using (var e = new EditeursJeu("MILLS", "CALCUL"))
            {
                e.Quand<FM_ChoixMateriel>(f => Choisir(f, om_Structure.typeStructure.volumeTecPRE));
                e.Quand<FM_CalculPRE>(f =>
                {
                    var panel = Champ<Panel>(f, "panelStruct");
                    using (var image = new Bitmap(panel.Width, panel.Height))
                    using (var g = Graphics.FromImage(image))
                    {
                        g.Clear(Color.White);
                        Appel(f, "panelStruct_Paint", panel, new PaintEventArgs(g, panel.ClientRectangle));
                        // Pixels darker than mid-brightness are counted on the white bitmap, so
                        // more than 100 shows that lines were actually drawn.
                        int traits = 0;
                        for (int x = 0; x < image.Width; x++)
                            for (int y = 0; y < image.Height; y++)
                                if (image.GetPixel(x, y).GetBrightness() < 0.5f) traits++;
                        Assert.True(traits > 100, "plan vide");
                    }
                    Assert.Empty(e.Exceptions);
                    var p = Champ<object>(f, "uC_PRE_Param1");
                    // Each entry is field:value; HauteurDalle:3 writes 3 into textBoxHauteurDalle
                    // and fires timerHauteur_Tick, since Dalle is dropped from the timer name.
                    foreach (var c in new[] { "Longueur:6", "Largeur:4,5", "HauteurDalle:3" })
                    {
                        Champ<TextBox>(p, "textBox" + c.Split(':')[0]).Text = c.Split(':')[1];
                        Clic(p, "timer" + c.Split(':')[0].Replace("Dalle", "") + "_Tick");
                    }
                    Champ<TextBox>(p, "textEpDalle").Text = "20";
                    Clic(p, "timerEpDalle_Tick");
                    Clic(f, "bt_Valider_Click");
                });
                e.SansColisage();
                e.Colonne(0);
                Assert.IsType<om_TaldaNorPRE>(e.Tableau.MaListe.MesStructures[0]);
                Assert.Empty(e.Exceptions);
            }
        }
    }
}
