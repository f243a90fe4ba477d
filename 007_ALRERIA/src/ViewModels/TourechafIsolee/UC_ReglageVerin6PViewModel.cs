/*
 * Groups the jack settings of an ITourechaf6P model across six positions: left, middle and right
 * on both the top and bottom rows. It exposes the model's floor and level values directly and
 * creates one ReglageVerinsViewModel per position. Every child is built with the same selected
 * head and base jacks and with the parent page model's altimetry flag. Jack-type changes and
 * majVerif calls are repeated on all six children, top row first. The IsAltimetrie and IsDecalage
 * setters also write to the parent page view model, so the constructor stores the parent before
 * setting them.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using Noemi.Metier.Interfaces.TourechafIsolee;
using System.Windows;

namespace ALRERIA.ViewModels.TourechafIsolee
{
    /// <summary>
    /// Same structure as the four-position version, with a middle position added on each row. It
    /// does no validation of its own.
    /// </summary>
    public class UC_ReglageVerin6PViewModel: ObservableObject
    {

        #region Propriété

        #region Propriété du constructeur

        // modèle représentant un tourechafIsolee 6P
        public ITourechaf6P model;

        //Permet de savoir si nous sommes en train de configurer les verins de pied (true) ou de tete(false)
        public bool isPied;

        // ViewModel parent
        public PageReglageFourcheViewModel pageReglageFourcheViewModel;

        #endregion

        #region Propriété de vue



        /// <summary>
        /// Written straight to the model, and none of the six children is recomputed or revalidated
        /// as a result.
        /// </summary>
        public double DernierPlancher
        {
            get
            {
                return model.DernierPlancher;
            }
            set
            {
                OnPropertyChanging();
                model.DernierPlancher = value;
                OnPropertyChanged();

            }
        }
        /// <summary>
        /// Like DernierPlancher, this only passes the value to the model with change notifications
        /// around it.
        /// </summary>
        public double NiveauFondDeFourcheGeneral
        {
            get
            {
              
                return model.NiveauFondDeFourcheGeneral;
            }
            set
            {
                OnPropertyChanging();
                model.NiveauFondDeFourcheGeneral  = value;
                OnPropertyChanged();
            }
        }
        public double NiveauImplantation
        {
            get
            {
                return model.NiveauImplantation;
            }
            set
            {
                OnPropertyChanging();
                model.NiveauImplantation = value;
                OnPropertyChanged();
            }
        }
        // viewModel Reglage verin du verin haut gauche
        public ReglageVerinsViewModel ReglageVerinsHautGaucheViewModel { get; set; }

        // viewModel Reglage verin du verin haut milieu
        public ReglageVerinsViewModel ReglageVerinsHautMilieuViewModel { get; set; }

        // viewModel Reglage verin du verin haut droite
        public ReglageVerinsViewModel ReglageVerinsHautDroiteViewModel { get; set; }

        // viewModel Reglage verin du verin bas gauche   
        public ReglageVerinsViewModel ReglageVerinsBasGaucheViewModel { get; set; }


        // viewModel Reglage verin du verin bas milieu   
        public ReglageVerinsViewModel ReglageVerinsBasMilieuViewModel { get; set; }

        // viewModel Reglage verin du verin bas droite
        public ReglageVerinsViewModel ReglageVerinsBasDroiteViewModel { get; set; }

        private bool isAltimetrie;
        /// <summary>
        /// Each set also writes the parent page view model, which must not be null at that point.
        /// The six children keep the flag they were built with.
        /// </summary>
        public bool IsAltimetrie
        {
            get
            {
                return isAltimetrie;
            }
            set
            {
                OnPropertyChanging();
                isAltimetrie = value;
                pageReglageFourcheViewModel.IsAltimetrie = value;
                OnPropertyChanged();
            }
        }

        private bool isDecalage;
        /// <summary>
        /// Forwarded to the parent page only. The children do not see this flag.
        /// </summary>
        public bool IsDecalage
        {
            get
            {
                return isDecalage;
            }
            set
            {
                OnPropertyChanging();
                isDecalage = value;
                pageReglageFourcheViewModel.IsDecalage = value;
                OnPropertyChanged();
            }
        }


        #endregion

        #endregion

        #region Méthode
        //Permet de changer le type de verin de tete
        public void majTypeVerinTete(IVerin _verin)
        {
            // Every VerinTete assignment reruns that child's validators, so each fork-bottom
            // altitude or offset is rechecked against the new head jack's min, longueur and max.
            ReglageVerinsHautGaucheViewModel.VerinTete = _verin;
            ReglageVerinsHautMilieuViewModel.VerinTete = _verin;
            ReglageVerinsHautDroiteViewModel.VerinTete = _verin;
            ReglageVerinsBasGaucheViewModel.VerinTete = _verin;
            ReglageVerinsBasMilieuViewModel.VerinTete = _verin;
            ReglageVerinsBasDroiteViewModel.VerinTete = _verin;
        }

        //Permet de changer le type de verin de pied
        public void majTypeVerinPied(IVerin _verin)
        {
            // The base-jack counterpart, which rechecks each position's AltitudePied or
            // DecalagePied against the new jack's travel.
            ReglageVerinsHautGaucheViewModel.VerinPied = _verin;
            ReglageVerinsHautMilieuViewModel.VerinPied = _verin;
            ReglageVerinsHautDroiteViewModel.VerinPied = _verin;
            ReglageVerinsBasGaucheViewModel.VerinPied = _verin;
            ReglageVerinsBasMilieuViewModel.VerinPied = _verin;
            ReglageVerinsBasDroiteViewModel.VerinPied = _verin;
        }

        /// <summary>
        /// Permet d'initialiser les différents viewModel des verins de reglage
        /// </summary>
        private void initReglageVerin()
        {


            // Each child is handed its own IReglageVerins but the same jack objects, so a later
            // type change must go through majTypeVerinTete or majTypeVerinPied to keep the six in
            // step. Building a child already runs its validation.
            ReglageVerinsHautGaucheViewModel = new ReglageVerinsViewModel(model.ReglageVerinsHautGauche, model.VerinPiedSelectionne, model.VerinTeteSelectionne,  this.pageReglageFourcheViewModel.model.IsAltimetrie);
            ReglageVerinsHautMilieuViewModel = new ReglageVerinsViewModel(model.ReglageVerinsHautMilieu, model.VerinPiedSelectionne, model.VerinTeteSelectionne,  this.pageReglageFourcheViewModel.model.IsAltimetrie);
            ReglageVerinsHautDroiteViewModel = new ReglageVerinsViewModel(model.ReglageVerinsHautDroite, model.VerinPiedSelectionne, model.VerinTeteSelectionne,  this.pageReglageFourcheViewModel.model.IsAltimetrie);
            ReglageVerinsBasGaucheViewModel = new ReglageVerinsViewModel(model.ReglageVerinsBasGauche, model.VerinPiedSelectionne, model.VerinTeteSelectionne,  this.pageReglageFourcheViewModel.model.IsAltimetrie);
            ReglageVerinsBasMilieuViewModel = new ReglageVerinsViewModel(model.ReglageVerinsBasMilieu, model.VerinPiedSelectionne, model.VerinTeteSelectionne, this.pageReglageFourcheViewModel.model.IsAltimetrie);
            ReglageVerinsBasDroiteViewModel = new ReglageVerinsViewModel(model.ReglageVerinsBasDroite, model.VerinPiedSelectionne, model.VerinTeteSelectionne,  this.pageReglageFourcheViewModel.model.IsAltimetrie);
        }


        public void majVerif()
        {
            // Depends on initReglageVerin having created all six children, and refreshes their
            // errors one after another.
            ReglageVerinsHautGaucheViewModel.majVerif();
            ReglageVerinsHautMilieuViewModel.majVerif();
            ReglageVerinsHautDroiteViewModel.majVerif();
            ReglageVerinsBasGaucheViewModel.majVerif();
            ReglageVerinsBasMilieuViewModel.majVerif();
            ReglageVerinsBasDroiteViewModel.majVerif();
        }
        #endregion


        #region Constructeur

        public UC_ReglageVerin6PViewModel(ITourechaf6P model, PageReglageFourcheViewModel _pageReglageFourcheViewModel, bool _isAltimetrie, bool _isDecalage, bool _isPied)
        {
            // The model and parent are stored before the flag setters because those setters write
            // to the parent, and initReglageVerin comes last since it reads the model and the
            // parent page's model.
            this.model = model;
            this.pageReglageFourcheViewModel = _pageReglageFourcheViewModel;
            this.IsAltimetrie = _isAltimetrie;
            this.IsDecalage = _isDecalage;
            this.isPied = _isPied;

            this.initReglageVerin();
        }

        #endregion

    }
}
