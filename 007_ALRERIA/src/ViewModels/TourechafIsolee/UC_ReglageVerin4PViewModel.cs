/*
 * Groups the jack settings of an ITourechaf4P model across four positions: top left, top right,
 * bottom left and bottom right. It exposes the model's floor and level values directly and builds
 * one ReglageVerinsViewModel per position. All four share the model's selected head and base
 * jacks. Jack-type changes and revalidation requests fan out to the four children in turn. The
 * altimetry and offset flags are mirrored into the parent page view model, so the parent must be
 * stored before either flag is set, as the constructor does.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using Noemi.Metier.Interfaces.TourechafIsolee;
using System.Windows;

namespace ALRERIA.ViewModels.TourechafIsolee
{
    /// <summary>
    /// A plain ObservableObject that validates nothing itself and relies on its children through
    /// majVerif.
    /// </summary>
    public class UC_ReglageVerin4PViewModel: ObservableObject
    {

        #region Propriété


        #region Propriété du constructeur

        // modèle représentant un tourechafIsolee 4P
        public ITourechaf4P model;

        //Permet de savoir si nous sommes en train de configurer les verins de pied (true) ou de tete(false)
        public bool isPied;

        // ViewModel parent
        public PageReglageFourcheViewModel pageReglageFourcheViewModel;

        #endregion

        #region Propriété de vue

        /// <summary>
        /// DernierPlancher and the two levels below are written straight to the model without
        /// recomputing or revalidating the children.
        /// </summary>
        public double DernierPlancher { 
            get
            {
                return model.DernierPlancher;
            }
            set { 
                OnPropertyChanging();
                model.DernierPlancher = value;
                OnPropertyChanged();
            
            }
        }
        public double NiveauFondDeFourcheGeneral
        {
            get
            {
                return model.NiveauFondDeFourcheGeneral ;
            }
            set
            {
                OnPropertyChanging();                     
                model.NiveauFondDeFourcheGeneral = value;      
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

        // viewModel Reglage verin du verin haut droite
        public ReglageVerinsViewModel ReglageVerinsHautDroiteViewModel { get; set; }

        // viewModel Reglage verin du verin bas gauche   
        public ReglageVerinsViewModel ReglageVerinsBasGaucheViewModel { get; set; }

        // viewModel Reglage verin du verin bas droite
        public ReglageVerinsViewModel ReglageVerinsBasDroiteViewModel { get; set; }

        private bool isAltimetrie;
        /// <summary>
        /// Forwards the flag to the parent page. The children keep the altimetry flag they were
        /// built with and are not rebuilt here.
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
        /// Stored here and forwarded to the parent page, but it does not reach the children.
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
        public void majTypeVerinTete(IVerin _verin )
        {
            // Each child's VerinTete setter reruns all of that child's validators, so the new
            // jack's travel applies to all four fork-bottom checks together.
            ReglageVerinsHautGaucheViewModel.VerinTete = _verin;
            ReglageVerinsHautDroiteViewModel.VerinTete = _verin;
            ReglageVerinsBasGaucheViewModel.VerinTete = _verin;
            ReglageVerinsBasDroiteViewModel.VerinTete = _verin;
        }

        //Permet de changer le type de verin de pied
        public void majTypeVerinPied(IVerin _verin)
        {
            // Same fan-out for the base jack, which bounds each position's base altitude and
            // offset.
            ReglageVerinsHautGaucheViewModel.VerinPied = _verin;
            ReglageVerinsHautDroiteViewModel.VerinPied = _verin;
            ReglageVerinsBasGaucheViewModel.VerinPied = _verin;
            ReglageVerinsBasDroiteViewModel.VerinPied = _verin;
        }

        /// <summary>
        /// Permet d'initialiser les différents viewModel des verins de reglage
        /// </summary>
        private void initReglageVerin()
        {
            // The mode flag comes from the parent page's model rather than from the constructor
            // argument, so both must exist before this runs. Each child validates itself while
            // being built.
            ReglageVerinsHautGaucheViewModel = new ReglageVerinsViewModel(model.ReglageVerinsHautGauche, model.VerinPiedSelectionne, model.VerinTeteSelectionne, this.pageReglageFourcheViewModel.model.IsAltimetrie);
            ReglageVerinsHautDroiteViewModel = new ReglageVerinsViewModel(model.ReglageVerinsHautDroite, model.VerinPiedSelectionne, model.VerinTeteSelectionne,   this.pageReglageFourcheViewModel.model.IsAltimetrie);
            ReglageVerinsBasGaucheViewModel = new ReglageVerinsViewModel(model.ReglageVerinsBasGauche, model.VerinPiedSelectionne, model.VerinTeteSelectionne,   this.pageReglageFourcheViewModel.model.IsAltimetrie);
            ReglageVerinsBasDroiteViewModel = new ReglageVerinsViewModel(model.ReglageVerinsBasDroite, model.VerinPiedSelectionne, model.VerinTeteSelectionne,   this.pageReglageFourcheViewModel.model.IsAltimetrie);
        }

        public void majVerif()
        {
            // Needs the four children created by initReglageVerin and revalidates them in a fixed
            // order.
            ReglageVerinsHautGaucheViewModel.majVerif();
            ReglageVerinsHautDroiteViewModel.majVerif();
            ReglageVerinsBasGaucheViewModel.majVerif();
            ReglageVerinsBasDroiteViewModel.majVerif();
        }


        #endregion

        #region Constructeur

        public UC_ReglageVerin4PViewModel(ITourechaf4P _model, PageReglageFourcheViewModel _pageReglageFourcheViewModel, bool _isAltimetrie , bool _isDecalage, bool _isPied)
        {
            // The model and parent are stored before the IsAltimetrie and IsDecalage setters write
            // to the parent. initReglageVerin runs last because it reads both.
            this.model = _model;
            this.pageReglageFourcheViewModel = _pageReglageFourcheViewModel;
            this.IsAltimetrie = _isAltimetrie;
            this.IsDecalage = _isDecalage;
            this.isPied = _isPied;

            this.initReglageVerin();
        }

        #endregion

    }
}
