using System;
using System.IO;
using System.Linq;
using System.Threading;
using ALRERIA.ViewModels.TourechafIsolee;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using Noemi.Metier.Implemente.TourechafIsolee;
using Noemi.Metier.Interfaces.TourechafIsolee;
using VALRATIA.Talsavik;
using Xunit;

namespace VALRATIA.Tests
{
    /// <summary>
    /// Isolated tower and stair tower settings, through the implementations the application
    /// hands ALRERIA's view models. The tower page, the type page and FM_Elib are WPF, which Mono cannot
    /// load: the model is driven as those pages drive it, and the view models that load under Mono
    /// (jack settings, tower plan, options) are built over it.
    /// </summary>
    public class ImplementationsTests
    {
        /// <summary>What the type page does when the slab, formwork and ground levels are entered.</summary>
        private static void Niveaux(ConfigurationTourechafIsolee config, double implantation, double arase, double coffrage)
        {
            config.Tourechaf.NiveauImplantation = implantation;
            config.Tourechaf.AraseInfDalle = arase;
            config.Tourechaf.HauteurCoffrage = coffrage;
            config.majAltitudeFondDeFourche();
            config.majReglageVerinFondDeFourche();
            config.majReglageVerinImplantation();
            config.majHauteur(true);
        }

        /// <summary>
        /// Apply, as the user clicks it: the new family is named after the time to the millisecond, and a
        /// user's two applies never fall in the same one, so the click waits for the clock's next millisecond.
        /// </summary>
        private static void Appliquer(ConfigurationTourechafIsolee config)
        {
            long avant = DateTime.Now.Ticks / TimeSpan.TicksPerMillisecond;
            while (DateTime.Now.Ticks / TimeSpan.TicksPerMillisecond <= avant) Thread.Sleep(1);
            config.Appliquer();
        }

        [Fact]
        public void AppliedTowerIsBuiltPlacedThenCopiedAndReplaced()
        {
            // The tower family is built from the template NOEMI installs (EE\RVT_NOEMI\ModeleTourechafIsolee26.rft).
            Bench bench = Bench.Instance;
            Document doc = bench.Open();
            var config = new ConfigurationTourechafIsolee(bench.Host.UIApplication);
            Niveaux(config, 0, 8.0, 0.4);
            Assert.Equal(7.6, config.Tourechaf.NiveauFondDeFourcheGeneral, 6);
            Assert.Equal(7.6, config.Tourechaf.HauteurTour, 6);

            // A foot and a head jack per leg, at the leg's altitudes (in feet), the head jack at the fork base.
            var pieces = config.Pieces();
            Assert.Equal(8, pieces.Count);
            Assert.Equal(new[] { "TOEC-VP", "TOEC-VT" }, pieces.Select(p => p.TypeName).Distinct());
            Assert.Equal(7.6, ConvertUtils.ConvertFromInternalUnits(pieces[1].Location.Z), 6);
            Assert.Equal(1.5, ConvertUtils.ConvertFromInternalUnits(pieces.Max(p => p.Location.X)), 6);

            Appliquer(config);
            bench.Host.UseInput(new StringReader("10 20 0"));
            Assert.Contains("InsertPartsIntoFamilyExternalEvent", ExternalEvent.RunPending(bench.Host.UIApplication));
            FamilyInstance tour = bench.All<FamilyInstance>().Single();
            Assert.StartsWith("NOEMI_TOEC 4P", tour.Symbol.Family.Name);
            Assert.Equal("TOEC 4P H=7.60 m", tour.Symbol.LookupParameter("MILLS_ETIQUETTE_TXT").AsString());
            Assert.True(((LocationPoint)tour.Location).Point.IsAlmostEqualTo(new XYZ(10, 20, 0)));

            // Copying the placed tower's properties restores the settings stored with its family, at idle time.
            Niveaux(config, 1, 6.0, 0.2);
            config.SelectionneeTour6Pieds();
            bench.Host.UIApplication.ActiveUIDocument.Selection.SetElementIds(new[] { tour.Id });
            config.CopierPropriete();
            Assert.Equal(5.8, config.Tourechaf.NiveauFondDeFourcheGeneral, 6);
            config.IdlingEvents();
            Assert.IsType<Tourechaf4P>(config.Tourechaf);
            Assert.Equal(7.6, config.Tourechaf.NiveauFondDeFourcheGeneral, 6);
            Assert.Equal(tour.Symbol.Family.Name, config.FamilleCopiee);

            // Applied again, the new tower takes the copied tower's place.
            Niveaux(config, 0, 9.0, 0.4);
            Appliquer(config);
            Assert.Contains("InsertPartsIntoFamilyLocationExternalEvent", ExternalEvent.RunPending(bench.Host.UIApplication));
            FamilyInstance nouvelle = bench.All<FamilyInstance>().Single();
            Assert.NotEqual(tour.Symbol.Family.Name, nouvelle.Symbol.Family.Name);
            Assert.True(((LocationPoint)nouvelle.Location).Point.IsAlmostEqualTo(new XYZ(10, 20, 0)));
        }

        [Fact]
        public void AppliedAfterACopyWithNoTowerSelectedReplacesThePickedTowers()
        {
            Bench bench = Bench.Instance;
            bench.Open();
            var config = new ConfigurationTourechafIsolee(bench.Host.UIApplication);
            Niveaux(config, 0, 8.0, 0.4);
            Appliquer(config);
            bench.Host.UseInput(new StringReader("10 20 0"));
            ExternalEvent.RunPending(bench.Host.UIApplication);
            FamilyInstance tour = bench.All<FamilyInstance>().Single();
            bench.Host.UIApplication.ActiveUIDocument.Selection.SetElementIds(new[] { tour.Id });
            config.CopierPropriete();
            config.IdlingEvents();

            // The selection left, Apply builds the new tower's family, then has the user pick the towers it
            // replaces until Enter, which it reads from WPF's keyboard: under Mono the picks stop there.
            bench.Host.UIApplication.ActiveUIDocument.Selection.SetElementIds(new ElementId[0]);
            Niveaux(config, 0, 9.0, 0.4);
            Appliquer(config);
            var e = Assert.ThrowsAny<FileNotFoundException>(() => ExternalEvent.RunPending(bench.Host.UIApplication));
            Assert.Contains("PresentationCore", e.Message);
            Assert.Equal(2, new FilteredElementCollector(bench.Document).OfClass(typeof(Family)).Count(f => f.Name.StartsWith("NOEMI_TOEC 4P")));
            Assert.Same(tour, bench.All<FamilyInstance>().Single());
        }

        [Fact]
        public void JackAndFrameViewModelsWorkOnTheTowerModel()
        {
            Bench bench = Bench.Instance;
            var config = new ConfigurationTourechafIsolee(bench.Host.UIApplication);
            var options = new PageOptionViewModel(config);
            Assert.True(config.IsAltimetrie);
            Niveaux(config, 0, 8.0, 0.4);
            var tour = (ITourechaf4P)config.Tourechaf;
            // The catalogue's first jacks: foot TOEC-VP (0.15 to 0.64, 0.906 long), head TOEC-VT (0.24 to 0.82, 0.9 long).
            Assert.Equal("011155-9", tour.VerinPiedSelectionne.code);

            var vm = new ReglageVerinsViewModel(tour.ReglageVerinsBasGauche, tour.VerinPiedSelectionne, tour.VerinTeteSelectionne, config.IsAltimetrie);
            vm.AltitudeFondDeFourche = 7.5;
            Assert.False(vm.HasErrors);
            Assert.Equal(-0.1, tour.ReglageVerinsBasGauche.DecalageFourche, 6);
            vm.AltitudeFondDeFourche = 6.9;
            Assert.True(vm.HasErrors);

            // The last floor stays under the head jack, within its travel.
            Assert.Equal(6.78, tour.DernierPlancher, 6);
            Assert.Equal(6.78, tour.DernierPlancherMin, 6);
            Assert.Equal(7.36, tour.DernierPlancherMax, 6);

            var plan = new UC_Tourechaf4PViewModel(tour);
            Assert.True(tour.CadreAvantEnPied.IsCadreEntree);
            plan.ClickCadreGauchePiedCommand.Execute(null);
            Assert.True(tour.CadreGaucheEnPied.IsCadreEntree);
        }

        [Fact]
        public void StairTowerExitHeightGivesModulesAndFace()
        {
            var elib = new Elib(false);
            Assert.Equal("Talsavik", elib.TitreTalsavik);
            Assert.Equal(2, elib.NbModules);
            elib.HauteurSortie = 6.0;
            Assert.Equal(3, elib.NbModules);
            Assert.Equal("D", elib.FaceSortie);
            elib.HauteurSortie = 7.5;
            Assert.Equal("A", elib.FaceSortie);
        }

        [Fact]
        public void CopyingFromAPartWithoutSettingsCopiesNothing()
        {
            Bench bench = Bench.Instance;
            bench.Open("family Montants/Montant.rfa", "instance Montant 25m200 0 0 0");
            var config = new ConfigurationTourechafIsolee(bench.Host.UIApplication);
            Niveaux(config, 0, 8.0, 0.4);
            Appliquer(config);
            bench.Host.UseInput(new StringReader("10 20 0"));
            ExternalEvent.RunPending(bench.Host.UIApplication);

            // The placed tower's settings are stored; the upright's family holds none.
            bench.Host.UIApplication.ActiveUIDocument.Selection.SetElementIds(new[] { bench.Part("25m200").Id });
            config.CopierPropriete();
            config.IdlingEvents();

            Assert.Null(config.FamilleCopiee);
        }
    }
}
