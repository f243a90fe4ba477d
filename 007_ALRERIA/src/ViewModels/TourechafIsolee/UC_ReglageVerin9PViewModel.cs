/*
 * Adapts a model of nine jack settings laid out as a three-by-three grid for binding, and links it
 * to the page view model that owns it. The three level values are read and written straight
 * through `model`, raising change events around each write. The constructor builds one
 * `ReglageVerinsViewModel` per grid cell. Those cells share the model's selected foot and head
 * jacks and the page model's altimetry flag as read at that moment. The public methods then send
 * jack type changes and verification updates to all nine cells. `IsAltimetrie` and `IsDecalage`
 * are mirrored into the page view model.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using Noemi.Metier.Interfaces.TourechafIsolee;

namespace ALRERIA.ViewModels.TourechafIsolee
{
    public class UC_ReglageVerin9PViewModel : ObservableObject
    {
        /// <summary>
        /// The level properties keep no copy, so they always show whatever `model` currently holds.
        /// </summary>
        public ITourechaf9P model;
        private bool isPied;
        private bool isAltimetrie;
        private bool isDecalage;

        public double DernierPlancher
        {
            get => model.DernierPlancher;
            // No equality check is made, so every set raises both the changing and changed events,
            // even when the value is the same.
            set
            {
                OnPropertyChanging();
                model.DernierPlancher = value;
                OnPropertyChanged();
            }
        }

        public double NiveauFondDeFourcheGeneral
        {
            get => model.NiveauFondDeFourcheGeneral;
            set
            {
                OnPropertyChanging();
                model.NiveauFondDeFourcheGeneral = value;
                OnPropertyChanged();
            }
        }

        public double NiveauImplantation
        {
            get => model.NiveauImplantation;
            set
            {
                OnPropertyChanging();
                model.NiveauImplantation = value;
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// Each cell is named by row (Haut, Milieu, Bas) and column (Gauche, Milieu, Droite). These
        /// are plain auto-properties, so replacing a cell after construction raises no change
        /// notification.
        /// </summary>
        public ReglageVerinsViewModel ReglageVerinsHautGaucheViewModel { get; set; }
        public ReglageVerinsViewModel ReglageVerinsHautMilieuViewModel { get; set; }
        public ReglageVerinsViewModel ReglageVerinsHautDroiteViewModel { get; set; }
        public ReglageVerinsViewModel ReglageVerinsMilieuGaucheViewModel { get; set; }
        public ReglageVerinsViewModel ReglageVerinsMilieuMilieuViewModel { get; set; }
        public ReglageVerinsViewModel ReglageVerinsMilieuDroiteViewModel { get; set; }
        public ReglageVerinsViewModel ReglageVerinsBasGaucheViewModel { get; set; }
        public ReglageVerinsViewModel ReglageVerinsBasMilieuViewModel { get; set; }
        public ReglageVerinsViewModel ReglageVerinsBasDroiteViewModel { get; set; }
        /// <summary>
        /// This must be non-null before `IsAltimetrie` or `IsDecalage` is set, because both setters
        /// write through it.
        /// </summary>
        public PageReglageFourcheViewModel pageReglageFourcheViewModel;

        public bool IsAltimetrie
        {
            get => isAltimetrie;
            set
            {
                // The page view model receives the value before this object raises
                // `PropertyChanged`. The cells created by `initReglageVerin` are not rebuilt or
                // told about later changes.
                OnPropertyChanging();
                isAltimetrie = value;
                pageReglageFourcheViewModel.IsAltimetrie = value;
                OnPropertyChanged();
            }
        }

        public bool IsDecalage
        {
            get => isDecalage;
            set
            {
                OnPropertyChanging();
                isDecalage = value;
                pageReglageFourcheViewModel.IsDecalage = value;
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// The same jack instance is given to every cell, and `model.VerinTeteSelectionne` is left
        /// untouched. This needs the cells to exist, which the constructor ensures.
        /// </summary>
        public void majTypeVerinTete(IVerin _verin)
        {
            this.ReglageVerinsHautGaucheViewModel.VerinTete=_verin;
            this.ReglageVerinsHautMilieuViewModel.VerinTete=_verin;
            this.ReglageVerinsHautDroiteViewModel.VerinTete=_verin;
            this.ReglageVerinsMilieuGaucheViewModel.VerinTete=_verin;
            this.ReglageVerinsMilieuMilieuViewModel.VerinTete=_verin;
            this.ReglageVerinsMilieuDroiteViewModel.VerinTete=_verin;
            this.ReglageVerinsBasGaucheViewModel.VerinTete=_verin;
            this.ReglageVerinsBasMilieuViewModel.VerinTete=_verin;
            this.ReglageVerinsBasDroiteViewModel.VerinTete=_verin;
        }
        /// <summary>
        /// This mirrors `majTypeVerinTete` for the foot jack. It also changes only the nine cell
        /// view models, not `model.VerinPiedSelectionne`.
        /// </summary>
        public void majTypeVerinPied(IVerin _verin)
        {
            this.ReglageVerinsHautGaucheViewModel.VerinPied=_verin;
            this.ReglageVerinsHautMilieuViewModel.VerinPied=_verin;
            this.ReglageVerinsHautDroiteViewModel.VerinPied=_verin;
            this.ReglageVerinsMilieuGaucheViewModel.VerinPied=_verin;
            this.ReglageVerinsMilieuMilieuViewModel.VerinPied=_verin;
            this.ReglageVerinsMilieuDroiteViewModel.VerinPied=_verin;
            this.ReglageVerinsBasGaucheViewModel.VerinPied=_verin;
            this.ReglageVerinsBasMilieuViewModel.VerinPied=_verin;
            this.ReglageVerinsBasDroiteViewModel.VerinPied=_verin;
        }

        /// <summary>
        /// Each cell gets its own settings object from the model but the same selected jacks. The
        /// altimetry flag is read from the page's model, not from this object's `isAltimetrie`, and
        /// only once, here.
        /// </summary>
        private void initReglageVerin()
        {
            ReglageVerinsHautGaucheViewModel = new ReglageVerinsViewModel(model.ReglageVerinsHautGauche, model.VerinPiedSelectionne, model.VerinTeteSelectionne, pageReglageFourcheViewModel.model.IsAltimetrie);
            ReglageVerinsHautMilieuViewModel = new ReglageVerinsViewModel(model.ReglageVerinsHautMilieu, model.VerinPiedSelectionne, model.VerinTeteSelectionne, pageReglageFourcheViewModel.model.IsAltimetrie);
            ReglageVerinsHautDroiteViewModel = new ReglageVerinsViewModel(model.ReglageVerinsHautDroite, model.VerinPiedSelectionne, model.VerinTeteSelectionne, pageReglageFourcheViewModel.model.IsAltimetrie);
            ReglageVerinsMilieuGaucheViewModel = new ReglageVerinsViewModel(model.ReglageVerinsMilieuGauche, model.VerinPiedSelectionne, model.VerinTeteSelectionne, pageReglageFourcheViewModel.model.IsAltimetrie);
            ReglageVerinsMilieuMilieuViewModel = new ReglageVerinsViewModel(model.ReglageVerinsMilieuMilieu, model.VerinPiedSelectionne, model.VerinTeteSelectionne, pageReglageFourcheViewModel.model.IsAltimetrie);
            ReglageVerinsMilieuDroiteViewModel = new ReglageVerinsViewModel(model.ReglageVerinsMilieuDroite, model.VerinPiedSelectionne, model.VerinTeteSelectionne, pageReglageFourcheViewModel.model.IsAltimetrie);
            ReglageVerinsBasGaucheViewModel = new ReglageVerinsViewModel(model.ReglageVerinsBasGauche, model.VerinPiedSelectionne, model.VerinTeteSelectionne, pageReglageFourcheViewModel.model.IsAltimetrie);
            ReglageVerinsBasMilieuViewModel = new ReglageVerinsViewModel(model.ReglageVerinsBasMilieu, model.VerinPiedSelectionne, model.VerinTeteSelectionne, pageReglageFourcheViewModel.model.IsAltimetrie);
            ReglageVerinsBasDroiteViewModel = new ReglageVerinsViewModel(model.ReglageVerinsBasDroite, model.VerinPiedSelectionne, model.VerinTeteSelectionne, pageReglageFourcheViewModel.model.IsAltimetrie);
        }

        /// <summary>
        /// This forwards to every cell in reading order, from top-left to bottom-right. It assumes
        /// all nine cell properties are still set.
        /// </summary>
        public void majVerif()
        {
            ReglageVerinsHautGaucheViewModel.majVerif();
            ReglageVerinsHautMilieuViewModel.majVerif();
            ReglageVerinsHautDroiteViewModel.majVerif();
            ReglageVerinsMilieuGaucheViewModel.majVerif();
            ReglageVerinsMilieuMilieuViewModel.majVerif();
            ReglageVerinsMilieuDroiteViewModel.majVerif();
            ReglageVerinsBasGaucheViewModel.majVerif();
            ReglageVerinsBasMilieuViewModel.majVerif();
            ReglageVerinsBasDroiteViewModel.majVerif();
        }

        /// <summary>
        /// The order matters. `model` and the page view model are assigned first, because the
        /// `IsAltimetrie`/`IsDecalage` setters dereference the page and `initReglageVerin` reads
        /// both. The cells are built last. For example, passing `_isAltimetrie` true first writes
        /// true to `page.IsAltimetrie`, and only then do the cells read `page.model.IsAltimetrie`.
        /// </summary>
        public UC_ReglageVerin9PViewModel(ITourechaf9P model, PageReglageFourcheViewModel _pageReglageFourcheViewModel, bool _isAltimetrie, bool _isDecalage, bool _isPied)
        {
            this.model = model;
            pageReglageFourcheViewModel = _pageReglageFourcheViewModel;
            IsAltimetrie = _isAltimetrie;
            IsDecalage = _isDecalage;
            // Unlike the two flags above, this is stored directly, so it raises no events and is
            // not copied into the page view model.
            isPied = _isPied;
            initReglageVerin();
        }
    }
}
