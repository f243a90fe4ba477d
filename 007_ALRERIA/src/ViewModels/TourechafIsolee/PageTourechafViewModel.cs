/*
 * Drives a WPF page that edits one isolated tower configuration, switching its displayed content
 * among a type page, a fork adjustment page and an option page. MajTourechaf, called by the
 * constructor, builds the three child view models and pages around a single
 * IConfigurationTourechafIsolee and shows the type page. Calling it again replaces every child and
 * returns to the type page. The navigation commands only swap CurrentPage, except the fork page
 * command, which first refreshes that page's view model from the model. HasErrors combines
 * validation from the type page and from the foot and head jack settings of whichever 4-, 6- or
 * 9-foot variant the model holds, and it decides whether AppliquerCommand is enabled.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using Noemi.Metier.Interfaces.TourechafIsolee;
using ALRERIA.Views.TourechafIsolee;
using System.Windows.Controls;
using System.Windows.Input;

namespace ALRERIA.ViewModels.TourechafIsolee
{
    public class PageTourechafViewModel : ObservableObject
    {
        /// <summary>
        /// Backing field for IsStructureToecSelectionnee. Nothing else in this class reads it.
        /// </summary>
        bool isStructureToecSelectionnee;

        /// <summary>
        /// The child view models and pages are replaced together in MajTourechaf. Each page is
        /// built around its matching view model, so a page reference kept from before a later
        /// MajTourechaf call still points at the previous view model.
        /// </summary>
        public PageTypeTourViewModel _pageTypeTourViewModel;
        public PageReglageFourcheViewModel _pageReglageFourcheViewModel;
        public PageOptionViewModel _pageOptionViewModel;
        public PageTypeTour _pageTypeTour;
        public PageReglageFourche _pageReglageFourche;
        public PageOption _pageOption;
        public PageTourechaf _pageTourechaf;
 
        /// <summary>
        /// The configuration model handed to each child view model. Replacing it goes through
        /// MajTourechaf so the children follow.
        /// </summary>
        public IConfigurationTourechafIsolee _tourechaf;
        private Page currentPage;

        /// <summary>
        /// SetProperty raises PropertyChanged only when the page instance changes, which is what
        /// lets the bound host show the new page.
        /// </summary>
        public Page CurrentPage
        {
            get { return currentPage; }
            set
            {
                SetProperty(ref currentPage, value);
            }
        }

        /// <summary>
        /// Picks the jack view model pair by the runtime type of Tourechaf. It calls majVerif on
        /// both foot and head before reading their flags, so every read re-checks the jacks. The
        /// result is true if the type page or any single jack position is in error.
        /// </summary>
        public bool HasErrors
        {
            get
            {
                // 4-foot tower: four jack positions per end, so eight jack view models plus the
                // type page are checked.
                if (_tourechaf.Tourechaf is ITourechaf4P)
                {
                    var pViewModel = _pageReglageFourcheViewModel.uc_ReglageVerin4PViewModelPied;
                    var tViewModel = _pageReglageFourcheViewModel.uc_ReglageVerin4PViewModelTete;
                    pViewModel.majVerif();
                    tViewModel.majVerif();
                    if (pViewModel != null && tViewModel != null)
                    {
                        // A single flagged position is enough. For example, only the head's
                        // bottom-left jack in error still returns true.
                        if (_pageTypeTourViewModel.HasErrors || pViewModel.ReglageVerinsBasGaucheViewModel.HasErrors || pViewModel.ReglageVerinsBasDroiteViewModel.HasErrors || pViewModel.ReglageVerinsHautGaucheViewModel.HasErrors || pViewModel.ReglageVerinsHautDroiteViewModel.HasErrors || tViewModel.ReglageVerinsBasGaucheViewModel.HasErrors || tViewModel.ReglageVerinsBasDroiteViewModel.HasErrors || tViewModel.ReglageVerinsHautGaucheViewModel.HasErrors || tViewModel.ReglageVerinsHautDroiteViewModel.HasErrors)
                        {
                            return true;
                        }
                        return false;
                    }
                }
                else if (_tourechaf.Tourechaf is ITourechaf6P)
                {
                    var pViewModel = _pageReglageFourcheViewModel.uc_ReglageVerin6PViewModelPied;
                    var tViewModel = _pageReglageFourcheViewModel.uc_ReglageVerin6PViewModelTete;
                    pViewModel.majVerif();
                    tViewModel.majVerif();
                    if (pViewModel != null && tViewModel != null)
                    {
                        if (_pageTypeTourViewModel.HasErrors || pViewModel.ReglageVerinsBasGaucheViewModel.HasErrors || pViewModel.ReglageVerinsBasMilieuViewModel.HasErrors || pViewModel.ReglageVerinsBasDroiteViewModel.HasErrors || pViewModel.ReglageVerinsHautGaucheViewModel.HasErrors || pViewModel.ReglageVerinsHautMilieuViewModel.HasErrors || pViewModel.ReglageVerinsHautDroiteViewModel.HasErrors || tViewModel.ReglageVerinsBasGaucheViewModel.HasErrors || tViewModel.ReglageVerinsBasMilieuViewModel.HasErrors || tViewModel.ReglageVerinsBasDroiteViewModel.HasErrors || tViewModel.ReglageVerinsHautGaucheViewModel.HasErrors || tViewModel.ReglageVerinsHautMilieuViewModel.HasErrors || tViewModel.ReglageVerinsHautDroiteViewModel.HasErrors)
                        {
                            return true;
                        }
                        return false;
                    }
                }
                else if (_tourechaf.Tourechaf is ITourechaf9P)
                {
                    var pViewModel = _pageReglageFourcheViewModel.uc_ReglageVerin9PViewModelPied;
                    var tViewModel = _pageReglageFourcheViewModel.uc_ReglageVerin9PViewModelTete;
                    pViewModel.majVerif();
                    tViewModel.majVerif();
                    if (pViewModel != null && tViewModel != null)
                    {
                        if (_pageTypeTourViewModel.HasErrors || pViewModel.ReglageVerinsBasGaucheViewModel.HasErrors || pViewModel.ReglageVerinsBasMilieuViewModel.HasErrors || pViewModel.ReglageVerinsBasDroiteViewModel.HasErrors || pViewModel.ReglageVerinsMilieuGaucheViewModel.HasErrors || pViewModel.ReglageVerinsMilieuMilieuViewModel.HasErrors || pViewModel.ReglageVerinsMilieuDroiteViewModel.HasErrors || pViewModel.ReglageVerinsHautGaucheViewModel.HasErrors || pViewModel.ReglageVerinsHautMilieuViewModel.HasErrors || pViewModel.ReglageVerinsHautDroiteViewModel.HasErrors || tViewModel.ReglageVerinsBasGaucheViewModel.HasErrors || tViewModel.ReglageVerinsBasMilieuViewModel.HasErrors || tViewModel.ReglageVerinsBasDroiteViewModel.HasErrors || tViewModel.ReglageVerinsMilieuGaucheViewModel.HasErrors || tViewModel.ReglageVerinsMilieuMilieuViewModel.HasErrors || tViewModel.ReglageVerinsMilieuDroiteViewModel.HasErrors || tViewModel.ReglageVerinsHautGaucheViewModel.HasErrors || tViewModel.ReglageVerinsHautMilieuViewModel.HasErrors || tViewModel.ReglageVerinsHautDroiteViewModel.HasErrors)
                        {
                            return true;
                        }
                        return false;
                    }
                }
                // Reached when Tourechaf matches none of the three variants, including when it is
                // null, because `is` yields false for null.
                return false;
            }
        }
  

        public PageTourechafViewModel(IConfigurationTourechafIsolee tourechaf)
        {
            // Runs before the commands are created so that every field they and HasErrors read is
            // already set.
            MajTourechaf(tourechaf);

            ShowTypeTourPageCommand = new RelayCommand(ShowTypeTourPage);
            ShowReglageFourcheCommand = new RelayCommand(ShowReglageFourche);
            ShowOptionPageCommand = new RelayCommand(ShowOptionPage);
            CopierProprieteCommand = new RelayCommand(CopierPropriete);
            ReinitialiserCommand = new RelayCommand(Reinitialiser);

            // The can-execute predicate reads HasErrors, which also triggers majVerif on the jack
            // view models. Apply is offered only while no error is reported.
            AppliquerCommand = new RelayCommand(Appliquer, () => !HasErrors);
        }

        /// <summary>
        /// Unlike CurrentPage, the setter raises PropertyChanged even when the value is unchanged.
        /// </summary>
        public bool IsStructureToecSelectionnee
        {
            get => isStructureToecSelectionnee;
            set
            {
                isStructureToecSelectionnee = value;
                OnPropertyChanged(nameof(IsStructureToecSelectionnee));
            }
        }

        public ICommand ShowTypeTourPageCommand { get; }
        public void ShowTypeTourPage()
        {
            CurrentPage = _pageTypeTour;
        }

        public ICommand ShowReglageFourcheCommand { get; }
        /// <summary>
        /// Reassigns the fork view model's model, then redraws it and refreshes its parameters and
        /// jacks. After that, majVerif runs on the foot and head pair of the current variant, so
        /// the page opens showing the current values and checks. The page is switched last.
        /// </summary>
        public void ShowReglageFourche()
        {
            _pageReglageFourcheViewModel.model = _tourechaf;
            _pageReglageFourcheViewModel.majDessin();
            _pageReglageFourcheViewModel.majParam();
            _pageReglageFourcheViewModel.majVerin();
            if (_tourechaf.Tourechaf is ITourechaf4P iTourechaf4P)
            {
                _pageReglageFourcheViewModel.uc_ReglageVerin4PViewModelPied.majVerif();
                _pageReglageFourcheViewModel.uc_ReglageVerin4PViewModelTete.majVerif();
            }
            else if (_tourechaf.Tourechaf is ITourechaf6P iTourechaf6P)
            {
                _pageReglageFourcheViewModel.uc_ReglageVerin6PViewModelPied.majVerif();
                _pageReglageFourcheViewModel.uc_ReglageVerin6PViewModelTete.majVerif();
            }
            else if (_tourechaf.Tourechaf is ITourechaf9P iTourechaf9P)
            {
                _pageReglageFourcheViewModel.uc_ReglageVerin9PViewModelPied.majVerif();
                _pageReglageFourcheViewModel.uc_ReglageVerin9PViewModelTete.majVerif();
            }
            CurrentPage = _pageReglageFourche;
        }

        public ICommand ShowOptionPageCommand { get; }
        public void ShowOptionPage()
        {
            CurrentPage = _pageOption;
        }

        public ICommand CopierProprieteCommand { get; }
        private void CopierPropriete()
        {
            _tourechaf.CopierPropriete();
        }

        public ICommand ReinitialiserCommand { get; }
        /// <summary>
        /// Resets only the type page through Init, which reselects a 4-foot tower and restores
        /// default levels. The other child pages are not rebuilt.
        /// </summary>
        private void Reinitialiser()
        {
            _pageTypeTourViewModel.Init();
        }

        public ICommand AppliquerCommand { get; }
        /// <summary>
        /// Delegates to the model's Appliquer. The command can invoke this only while the HasErrors
        /// predicate is false.
        /// </summary>
        private void Appliquer()
        {
            bool hasErrors = HasErrors;
            _tourechaf.Appliquer();
        }
        /// <summary>
        /// Order matters: the model is stored first because each child view model is constructed
        /// from it, and each page from its view model. Creating PageTypeTourViewModel runs its
        /// Init, which already writes default levels into this model.
        /// </summary>
        public void MajTourechaf(IConfigurationTourechafIsolee tourechaf)
        {
            _tourechaf = tourechaf;
            _pageTypeTourViewModel = new PageTypeTourViewModel(_tourechaf);
            _pageReglageFourcheViewModel = new PageReglageFourcheViewModel(_tourechaf);
            _pageOptionViewModel = new PageOptionViewModel(_tourechaf);
            _pageTypeTour = new PageTypeTour(_pageTypeTourViewModel);
            _pageReglageFourche = new PageReglageFourche(_pageReglageFourcheViewModel);
            _pageOption = new PageOption(_pageOptionViewModel);
            CurrentPage = _pageTypeTour;
        }

        /// <summary>
        /// Forwards idle processing to the configuration model. No state is held here.
        /// </summary>
        public void IdlingEvents()
        {
            _tourechaf.IdlingEvents();
        }
    }
}
