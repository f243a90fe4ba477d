/*
 * Tests the isolated tower view models that can be built over the fakes. They cover jack
 * adjustment ranges, which differ between altimetry mode and offset mode, frame toggling on the
 * tower plan, and the option defaults. Each ReglageVerinsViewModel takes a ReglageVerins fake, the
 * foot jack, the head jack and the altimetry flag. The altitudes it stores are written straight
 * into the fake.
 */
using ALRERIA.ViewModels.TourechafIsolee;
using Xunit;

namespace ALRERIA.Tests
{
    // The isolated tower. PageTourechaf/PageTypeTour/PageReglageFourche view models hold WPF Page and
    // UserControl fields that Mono cannot load; the jack, tower plan and option view models they build
    // are tested here.
    public class TourechafIsoleeTests
    {
        /// <summary>
        /// Both are expression-bodied, so each access builds a new Verin. Head jack: length 0.3,
        /// travel 0.1 to 0.6; foot jack: length 0.2, travel 0.05 to 0.5.
        /// </summary>
        static Verin Tete => new Verin { longueur = 0.3f, min = 0.1f, max = 0.6f };
        static Verin Pied => new Verin { longueur = 0.2f, min = 0.05f, max = 0.5f };

        [Fact]
        public void ForkAltitudeMustStayWithinTheHeadJackTravel()
        {
            var reglage = new ReglageVerins { AltitudeFondDeFourcheGeneral = 10, AltitudeFondDeFourche = 10, AltitudePiedGeneral = 5, AltitudePied = 5 };
            var vm = new ReglageVerinsViewModel(reglage, Pied, Tete, true);
            Assert.False(vm.HasErrors);

            vm.AltitudeFondDeFourche = 10.3;
            Assert.False(vm.HasErrors);
            Assert.Equal(10.3, reglage.AltitudeFondDeFourche);

            vm.AltitudeFondDeFourche = 9.7;
            Assert.True(vm.HasErrors);
            // The expected bounds match the general level 10 minus the head jack's shortening (0.3
            // − 0.1 = 0.2), giving 9.8, and plus its extension (0.6 − 0.3), giving 10.3.
            Assert.Equal("La hauteur de fond de fourche doit être comprise entre 9.8 m et 10.3 m",
                string.Join("", vm.GetErrors(nameof(vm.AltitudeFondDeFourche))).Replace(',', '.'));
            // The value is kept even when it is out of range, and the offsets are recomputed.
            Assert.Equal(9.7, reglage.AltitudeFondDeFourche);
            Assert.True(reglage.CalculDecalageCalls > 0);
        }

        [Fact]
        public void FootAltitudeRangeIsReversed()
        {
            var reglage = new ReglageVerins { AltitudeFondDeFourcheGeneral = 10, AltitudeFondDeFourche = 10, AltitudePiedGeneral = 5, AltitudePied = 5 };
            var vm = new ReglageVerinsViewModel(reglage, Pied, Tete, true);

            vm.AltitudePied = 4.7;
            Assert.False(vm.HasErrors);
            vm.AltitudePied = 5.2;
            Assert.True(vm.HasErrors);
            // The expected bounds match 5 − (0.5 − 0.2) = 4.7 and 5 + (0.2 − 0.05) = 5.15. The
            // foot jack's extension lowers the range and its shortening raises it, the opposite of
            // the fork.
            Assert.Equal("L'altitude d'implantation doit être comprise entre 4.7 m et 5.15 m",
                string.Join("", vm.GetErrors(nameof(vm.AltitudePied))).Replace(',', '.'));
        }

        [Fact]
        public void OffsetsAreCheckedOnlyOutsideAltimetry()
        {
            var reglage = new ReglageVerins { AltitudeFondDeFourcheGeneral = 10, AltitudeFondDeFourche = 10 };
            var decalage = new ReglageVerinsViewModel(reglage, Pied, Tete, false);

            // With the flag false, offsets are validated. 0.3 equals the head jack's extension
            // (0.6 − 0.3); −0.25 goes past its 0.2 of shortening. Changing an offset is expected
            // to call calculAltitude, where changing an altitude calls calculDecalage.
            decalage.DecalageFourche = 0.3;
            Assert.False(decalage.HasErrors);
            decalage.DecalageFourche = -0.25;
            Assert.True(decalage.HasErrors);
            Assert.True(reglage.CalculAltitudeCalls > 0);

            // With the flag true, the same −0.25 offset raises no error.
            var altimetrie = new ReglageVerinsViewModel(new ReglageVerins { AltitudeFondDeFourcheGeneral = 10, AltitudeFondDeFourche = 10 }, Pied, Tete, true);
            altimetrie.DecalageFourche = -0.25;
            Assert.False(altimetrie.HasErrors);
        }

        [Fact]
        public void TowerPlanTogglesFramesAndResetsThemOnSizeChange()
        {
            var tour = new Tourechaf4P { Largeur = 1.5 };
            // The constructor is expected to reset the entry frames once through
            // setCadreEntreeParDefaut.
            var vm = new UC_Tourechaf4PViewModel(tour);
            Assert.Equal(1, tour.DefautCalls);

            vm.ClickCadreGauchePiedCommand.Execute(null);
            vm.ClickCadreArriereTeteCommand.Execute(null);
            Assert.True(tour.CadreGaucheEnPied.IsCadreEntree);
            Assert.True(tour.CadreArriereEnTete.IsCadreEntree);

            // The width is expected to toggle 1.5 → 1.0 → 1.5. Each change resets the frames,
            // which clears the left foot frame set above.
            vm.ClickLargeurCommand.Execute(null);
            Assert.Equal(1.0, tour.Largeur);
            Assert.Equal(2, tour.DefautCalls);
            Assert.False(tour.CadreGaucheEnPied.IsCadreEntree);
            vm.ClickLargeurCommand.Execute(null);
            Assert.Equal(1.5, tour.Largeur);
        }

        [Fact]
        public void OptionsStartInAltimetryFromTheOrigin()
        {
            var config = new ConfigurationTourechaf();
            // The fake starts with all four flags false. The view model is expected to set
            // altimetry and the origin point at construction and to pass later changes straight to
            // the configuration.
            var vm = new PageOptionViewModel(config);
            Assert.True(config.IsAltimetrie);
            Assert.True(config.IsPointOrigine);

            vm.IsDecalage = true;
            vm.IsPointTopo = true;
            Assert.True(config.IsDecalage);
            Assert.True(config.IsPointTopo);
        }
    }
}
