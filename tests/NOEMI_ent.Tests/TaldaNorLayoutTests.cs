/*
 * Opens FM_TaldaNor through the TOURECHAF choice and records which of its three panels are
 * visible: first as the form opens, then after the clavetage radio button is checked, and then
 * cancels the form. In clavetage mode only UC_Clavetage shows, and its bounds overlap the volume
 * panel's, so it takes that panel's place.
 */
using System.Windows.Forms;
using Noemi.Presentation;
using Noemi.Presentation.TaldaNor;
using Xunit;
using static NOEMI_ent.Tests.EditeursJeu;

namespace NOEMI_ent.Tests
{
    /// <summary>FM_TaldaNor's layout shows the panel of the mode chosen, and only that one, over the volume panel.</summary>
    public class TaldaNorLayoutTests
    {
        [Fact]
        public void TaldaNor_montre_le_panneau_du_mode_choisi()
        {
            using (var e = new EditeursJeu())
            {
                // Filled inside the form handler and checked only after Colonne returns, once the
                // form has been closed.
                bool[] volume = null, clavetage = null;
                e.Quand<FM_ChoixMateriel>(f => Choisir(f, "TOURECHAF"));
                e.Quand<FM_TaldaNor>(f =>
                {
                    var clav = Champ<UC_Clavetage>(f, "uC_Clavetage");
                    var roul = Champ<UC_Roulant>(f, "uC_Roulant");
                    var vol = Champ<Panel>(f, "panelVolume");
                    volume = new[] { vol.Visible, clav.Visible, roul.Visible };
                    Champ<RadioButton>(f, "rb_ModeClavetage").Checked = true;
                    clavetage = new[] { vol.Visible, clav.Visible, roul.Visible, clav.Bounds.IntersectsWith(vol.Bounds) };
                    f.DialogResult = DialogResult.Cancel;
                });
                e.Colonne(0);
                Assert.Equal(new[] { true, false, false }, volume);
                Assert.Equal(new[] { false, true, false, true }, clavetage);
            }
        }
    }
}
