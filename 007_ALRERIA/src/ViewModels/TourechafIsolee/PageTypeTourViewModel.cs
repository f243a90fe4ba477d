/*
 * Binds the tower type page to the model's Tourechaf: each level property reads and writes the
 * tower directly. Each setter then asks the model to recompute the fork bottom, jack settings and
 * height, raises notifications for dependent properties and revalidates them. Validation uses data
 * annotations with static validators that read the selected jacks and the floor limits back from
 * the same model, so results depend on the model's state at call time. The type commands switch
 * the model to a 4-, 6- or 9-foot tower and rebuild the foot and head sub-pages to match. The
 * constructor calls Init, which sets defaults through the same setters so the same recomputation
 * runs.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using Noemi.Metier.Interfaces.TourechafIsolee;
using ALRERIA.Views.TourechafIsolee;
using System;
using System.ComponentModel.DataAnnotations;
using System.Windows.Controls;
using System.Windows.Input;
using ValidationResult = System.ComponentModel.DataAnnotations.ValidationResult;

namespace ALRERIA.ViewModels.TourechafIsolee
{
    public class PageTypeTourViewModel : ObservableValidator
    {

        /// <summary>
        /// Shared configuration model. Every property below reads and writes through
        /// model.Tourechaf, so nothing is cached in this class.
        /// </summary>
        public IConfigurationTourechafIsolee model;

        /// <summary>
        /// Each pair is reassigned only when its type is selected, so the pairs for other types
        /// keep whatever instances they last received.
        /// </summary>
        public UC_Tourechaf4PViewModel uc_Tourechaf4PViewModelPied;
        public UC_Tourechaf4PViewModel uc_Tourechaf4PViewModelTete;

        public UC_Tourechaf6PViewModel uc_Tourechaf6PViewModelPied;
        public UC_Tourechaf6PViewModel uc_Tourechaf6PViewModelTete;

        public UC_Tourechaf9PViewModel uc_Tourechaf9PViewModelPied;
        public UC_Tourechaf9PViewModel uc_Tourechaf9PViewModelTete;


        /// <summary>
        /// Backing fields for the foot and head sub-pages of the current tower type, replaced on
        /// each type selection.
        /// </summary>
        private Page currentPageToecPied;
        private Page currentPageToecTete;

        public Page CurrentPageToecPied
        {
            get { return currentPageToecPied; }
            set { SetProperty(ref currentPageToecPied, value); }
        }

        public Page CurrentPageToecTete
        {
            get { return currentPageToecTete; }
            set { SetProperty(ref currentPageToecTete, value); }
        }

        /// <summary>
        /// The slab underside is written first, then the fork bottom and jack settings are
        /// recomputed from it. The height and last floor follow, so when the notifications fire,
        /// bindings read recomputed values.
        /// </summary>
        public double AltitudeAraseInfDalle
        {
            get
            {
                return model.Tourechaf.AraseInfDalle;
            }
            set
            {
                model.Tourechaf.AraseInfDalle = value;
                model.majAltitudeFondDeFourche();
                model.majReglageVerinFondDeFourche();
                OnPropertyChanged(nameof(AltitudeAraseInfDalle));

                model.majHauteur(true);
                OnPropertyChanged(nameof(AltitudeFondDeFourche));
                OnPropertyChanged(nameof(DernierPlancher));

                // The dependent properties were changed by the model rather than through their
                // setters, so validating them explicitly is what refreshes their error entries.
                ValidateProperty(AltitudeFondDeFourche, nameof(AltitudeFondDeFourche));
                ValidateProperty(DernierPlancher, nameof(DernierPlancher));
            }
        }

        [Required]
        [CustomValidation(typeof(PageTypeTourViewModel), "ValidateFondDeFourche")]

        public double AltitudeFondDeFourche
        {
            get
            {
                return model.Tourechaf.NiveauFondDeFourcheGeneral;
            }
            set
            {
                // Validation records the error but does not block the write: an out-of-range value
                // is still stored and shown with its message.
                ValidateProperty(value, nameof(AltitudeFondDeFourche));

                model.Tourechaf.NiveauFondDeFourcheGeneral = value;
                model.majReglageVerinFondDeFourche();

                OnPropertyChanged(nameof(AltitudeFondDeFourche));
                model.majHauteur(true);
                OnPropertyChanged(nameof(DernierPlancher));
                ValidateProperty(DernierPlancher, nameof(DernierPlancher));
            }
        }
        /// <summary>
        /// Derives the allowed fork-bottom range from the selected foot and head jacks' min and max
        /// plus the whole-metre step computed below. With minPied 0.3, minTete 0.3, maxPied 0.6,
        /// maxTete 0.6 and height 3.5: the step is (int)(3.5 - 1.2) + 1 = 3, the range is 3.6 to
        /// 4.2, and 3.5 fails.
        /// </summary>
        public static ValidationResult ValidateFondDeFourche(double hauteurFondDeFourche, ValidationContext context)
        {

            var viewModel = (PageTypeTourViewModel)context.ObjectInstance;
            // With either jack unselected there are no limits to check, so any value passes.
            if (viewModel.model.Tourechaf.VerinPiedSelectionne == null || viewModel.model.Tourechaf.VerinTeteSelectionne == null)
            {
                return ValidationResult.Success;
            }
            Noemi.Metier.Interfaces.TourechafIsolee.IVerin pied = viewModel.model.Tourechaf.VerinPiedSelectionne;
            Noemi.Metier.Interfaces.TourechafIsolee.IVerin tete = viewModel.model.Tourechaf.VerinTeteSelectionne;
            float minPied = pied.min;
            float maxPied = pied.max;
            float minTete = tete.min;
            float maxTete = tete.max;
            // Whole metre step added to both bounds; the cast truncates toward zero. For example
            // maxPied 0.6, maxTete 0.6 and height 2.0 give 0.8, which truncates to 0, so arrondi is 1.
            int arrondi = (int)(hauteurFondDeFourche - (maxPied + maxTete)) + 1;
            float hauteurFondFourcheMin;
            float hauteurFondFourcheMax;
            // When the step is 1 and none of the listed jack codes is selected, a fixed range
            // replaces the derived one.
            if (arrondi == 1 && pied.code != "011192-2" && tete.code != "011101-3" && tete.code != "024628-0" && tete.code != "024633-0" && tete.code != "024634-8")
            {
                hauteurFondFourcheMin = 1.82f;
                hauteurFondFourcheMax = 2.46f;
            }
            else
            {
                hauteurFondFourcheMin = minPied + minTete + arrondi;
                hauteurFondFourcheMax = maxPied + maxTete + arrondi;
            }
            // Both bounds are inclusive. The comparison widens the float bounds to double.
            if (hauteurFondDeFourche >= hauteurFondFourcheMin && hauteurFondDeFourche <= hauteurFondFourcheMax)
            {
                return ValidationResult.Success;
            }
            return new ValidationResult("La hauteur de fond de fourche doit être comprise entre " + hauteurFondFourcheMin + " m et " + hauteurFondFourcheMax + "  m");
        }

        public double AltitudeImplantation
        {
            get
            {
                return model.Tourechaf.NiveauImplantation;
            }
            set
            {
                // Like the slab setter, it also recomputes the implantation jack setting, because
                // this level changes too.
                model.Tourechaf.NiveauImplantation = value;

                model.majAltitudeFondDeFourche();

                model.majReglageVerinFondDeFourche();
                model.majReglageVerinImplantation();

                OnPropertyChanged(nameof(AltitudeImplantation));

                model.majHauteur(true);
                OnPropertyChanged(nameof(AltitudeFondDeFourche));
                OnPropertyChanged(nameof(DernierPlancher));

                ValidateProperty(AltitudeFondDeFourche, nameof(AltitudeFondDeFourche));
                ValidateProperty(DernierPlancher, nameof(DernierPlancher));
            }
        }

        [Required]
        [CustomValidation(typeof(PageTypeTourViewModel), "ValidateCoffrage")]

        public double HauteurCoffrage
        {
            get
            {
                return model.Tourechaf.HauteurCoffrage;
            }
            set
            {
                // Checked against ValidateCoffrage before the write, but, as for the fork bottom,
                // an invalid value is still stored.
                ValidateProperty(value, nameof(HauteurCoffrage));

                model.Tourechaf.HauteurCoffrage = value;

                // Met à jour la fourche
                model.majAltitudeFondDeFourche();
                model.majReglageVerinFondDeFourche();

                OnPropertyChanged(nameof(HauteurCoffrage));

                // Met à jour la hauteur
                model.majHauteur(true);
                OnPropertyChanged(nameof(AltitudeFondDeFourche));
                OnPropertyChanged(nameof(DernierPlancher));

                ValidateProperty(AltitudeFondDeFourche, nameof(AltitudeFondDeFourche));
                ValidateProperty(DernierPlancher, nameof(DernierPlancher));
            }
        }

        /// <summary>
        /// Accepts thicknesses from 0 m to 1 m inclusive. It reads nothing from the model.
        /// </summary>
        public static ValidationResult ValidateCoffrage(double hauteurCoffrage, ValidationContext context)
        {

            var viewModel = (PageTypeTourViewModel)context.ObjectInstance;
            if (hauteurCoffrage >= 0 && hauteurCoffrage <= 1)
            {
                return ValidationResult.Success;
            }
            return new ValidationResult("L'épaisseur du coffrage doit être comprise entre 0 m et 1 m");
        }

        /// <summary>
        /// Writes the tower height directly, with no recomputation or validation.
        /// </summary>
        public double HauteurTour
        {
            get
            {
                return model.Tourechaf.HauteurTour;
            }
            set
            {
                model.Tourechaf.HauteurTour = value;
                OnPropertyChanged(nameof(HauteurTour));
            }
        }


        [Required]
        [CustomValidation(typeof(PageTypeTourViewModel), "ValidatePlancher")]

        public double DernierPlancher
        {
            get
            {
                return model.Tourechaf.DernierPlancher;
            }
            set
            {
                // Truncates to the millimetre toward zero. For example, 2.3456 becomes 2.345, and
                // -1.2349 becomes -1.234.
                value = Math.Truncate(1e3 * value) / 1e3;
                ValidateProperty(value, nameof(DernierPlancher));
                model.Tourechaf.DernierPlancher = value;
                OnPropertyChanged(nameof(DernierPlancher));
            }
        }

        public static ValidationResult ValidatePlancher(double dernierPlancher, ValidationContext context)
        {

            var viewModel = (PageTypeTourViewModel)context.ObjectInstance;
            // The value and both limits are rounded to three decimals before comparing, so
            // floating noise such as 2.3449999 against a limit of 2.345 does not fail. Math.Round
            // uses to-even rounding at midpoints by default.
            if (Math.Round(dernierPlancher, 3) >= Math.Round(viewModel.model.Tourechaf.DernierPlancherMin, 3) && Math.Round(dernierPlancher, 3) <= Math.Round(viewModel.model.Tourechaf.DernierPlancherMax, 3))
            {
                return ValidationResult.Success;
            }
            return new ValidationResult("La hauteur du plancher doit être comprise entre "
                + Math.Round(viewModel.model.Tourechaf.DernierPlancherMin, 3).ToString() + " m et "
                + Math.Round(viewModel.model.Tourechaf.DernierPlancherMax, 3).ToString() + " m");
        }

        /// <summary>
        /// Runs every annotated validator on the current values at once.
        /// </summary>
        public void validerProprietes()
        {
            ValidateAllProperties();
        }
        /// <summary>
        /// The commands are created before Init, which sets the defaults through the setters and
        /// builds the first 4-foot sub-pages.
        /// </summary>
        public PageTypeTourViewModel(IConfigurationTourechafIsolee model)
        {
            this.model = model;

            SelectionneeTour4PiedsCommand = new RelayCommand(SelectionneeTour4Pieds);
            SelectionneeTour6PiedsCommand = new RelayCommand(SelectionneeTour6Pieds);
            SelectionneeTour9PiedsCommand = new RelayCommand(SelectionneeTour9Pieds);

            Init();

        }

        /// <summary>
        /// The 4-foot selection comes first so the following setters write into that tower. Each
        /// setter then recomputes the fork, jacks and height in turn. The sub-pages are built after
        /// the values are set, and the jack settings are recomputed once more at the end.
        /// </summary>
        public void Init()
        {
            model.SelectionneeTour4Pieds(true);
            AltitudeImplantation = 0;
            AltitudeAraseInfDalle = 8.0;
            HauteurCoffrage = 0.4;

            uc_Tourechaf4PViewModelPied = new UC_Tourechaf4PViewModel(model.Tourechaf as ITourechaf4P);
            uc_Tourechaf4PViewModelTete = new UC_Tourechaf4PViewModel(model.Tourechaf as ITourechaf4P);
            CurrentPageToecPied = new PageTourechaf4P(uc_Tourechaf4PViewModelPied, true);
            CurrentPageToecTete = new PageTourechaf4P(uc_Tourechaf4PViewModelTete, false);

            model.majReglageVerinFondDeFourche();
            model.majReglageVerinImplantation();
        }

        public ICommand SelectionneeTour4PiedsCommand { get; }
        public void SelectionneeTour4Pieds()
        {
            // Passes false where Init passes true. The sub-pages are then rebuilt around the
            // model's new Tourechaf.
            model.SelectionneeTour4Pieds(false);

            uc_Tourechaf4PViewModelPied = new UC_Tourechaf4PViewModel(model.Tourechaf as ITourechaf4P);
            uc_Tourechaf4PViewModelTete = new UC_Tourechaf4PViewModel(model.Tourechaf as ITourechaf4P);
            CurrentPageToecPied = new PageTourechaf4P(uc_Tourechaf4PViewModelPied, true);
            CurrentPageToecTete = new PageTourechaf4P(uc_Tourechaf4PViewModelTete, false);

            model.majReglageVerinFondDeFourche();
            model.majReglageVerinImplantation();
        }

        public ICommand SelectionneeTour6PiedsCommand { get; }
        public void SelectionneeTour6Pieds()
        {
            // The sub view models receive model.Tourechaf cast to the 6-foot interface, so the
            // selection must happen before they are built.
            model.SelectionneeTour6Pieds();

            uc_Tourechaf6PViewModelPied = new UC_Tourechaf6PViewModel(model.Tourechaf as ITourechaf6P);
            uc_Tourechaf6PViewModelTete = new UC_Tourechaf6PViewModel(model.Tourechaf as ITourechaf6P);
            CurrentPageToecPied = new PageTourechaf6P(uc_Tourechaf6PViewModelPied, true);
            CurrentPageToecTete = new PageTourechaf6P(uc_Tourechaf6PViewModelTete, false);

            model.majReglageVerinFondDeFourche();
            model.majReglageVerinImplantation();
        }

        public ICommand SelectionneeTour9PiedsCommand { get; }
        public void SelectionneeTour9Pieds()
        {
            // Same order as the 6-foot case: select, rebuild both sub-pages, then recompute the
            // fork bottom and implantation jack settings.
            model.SelectionneeTour9Pieds();

            uc_Tourechaf9PViewModelPied = new UC_Tourechaf9PViewModel(model.Tourechaf as ITourechaf9P);
            uc_Tourechaf9PViewModelTete = new UC_Tourechaf9PViewModel(model.Tourechaf as ITourechaf9P);
            CurrentPageToecPied = new PageTourechaf9P(uc_Tourechaf9PViewModelPied, true);
            CurrentPageToecTete = new PageTourechaf9P(uc_Tourechaf9PViewModelTete, false);

            model.majReglageVerinFondDeFourche();
            model.majReglageVerinImplantation();
        }
    }
}
