/*
 * Binds an ITourechaf6P model to a view, with separate left and right widths, one height, and one
 * set of IsCadreEntree flags per level (NiveauGauche and NiveauDroite), each having four sides at
 * foot and four at head. Every property reads and writes the model directly and wraps the write in
 * PropertyChanging and PropertyChanged. Any change of LargeurGauche, LargeurDroite or Hauteur
 * re-runs the model's setCadreEntreeParDefaut and re-announces six foot flags. Each command flips
 * its value through these same properties, so clicks and bindings share one notification path.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using Noemi.Metier.Interfaces.TourechafIsolee;
using System.Windows.Input;

namespace ALRERIA.ViewModels.TourechafIsolee
{
    /// <summary>
    /// Classe principale du viewmodel ITourechaf6P
    /// </summary>
    public class UC_Tourechaf6PViewModel : ObservableObject
    {
        /// <summary>
        /// Public, assignable field read by every property. It must hold a model before any binding
        /// or command runs, and the constructor already dereferences it through
        /// initCadreEntreeParDefaut.
        /// </summary>
        public ITourechaf6P model;
        public double LargeurGauche
        {
            get => model.LargeurGauche;
            set
            {
                // Changing is raised first, then the model takes the new width, the frame defaults
                // are re-applied and six foot flags announced, and only then is LargeurGauche
                // itself announced.
                OnPropertyChanging();
                model.LargeurGauche = value;
                initCadreEntreeParDefaut();
                OnPropertyChanged();
            }
        }

        public double LargeurDroite
        {
            get => model.LargeurDroite;
            set
            {
                // Same sequence as LargeurGauche. A right-side change also re-announces flags on
                // both levels, because initCadreEntreeParDefaut has no per-side form.
                OnPropertyChanging();
                model.LargeurDroite = value;
                initCadreEntreeParDefaut();
                OnPropertyChanged();
            }
        }

        public double Hauteur
        {
            get => model.Hauteur;
            set
            {
                // The height shares the same default-reset path as the two widths.
                OnPropertyChanging();
                model.Hauteur = value;
                initCadreEntreeParDefaut();
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// Foot flags of the left level. Each one reads and writes IsCadreEntree on its own frame
        /// object in the model, so the view shows whatever the model holds when it re-reads.
        /// </summary>
        public bool NiveauGaucheCadreEntreeArriereEnPied
        {
            get => model.NiveauGaucheCadreArriereEnPied.IsCadreEntree;
            set
            {
                OnPropertyChanging();
                model.NiveauGaucheCadreArriereEnPied.IsCadreEntree = value;
                OnPropertyChanged();
            }
        }

        public bool NiveauGaucheCadreEntreeAvantEnPied
        {
            get => model.NiveauGaucheCadreAvantEnPied.IsCadreEntree;
            set
            {
                OnPropertyChanging();
                model.NiveauGaucheCadreAvantEnPied.IsCadreEntree = value;
                OnPropertyChanged();
            }
        }
        /// <summary>
        /// The left level's left-side foot flag; ClickCadreGauchePied toggles this one.
        /// </summary>
        public bool NiveauGaucheCadreEntreeGaucheEnPied
        {
            get => model.NiveauGaucheCadreGaucheEnPied.IsCadreEntree;
            set
            {
                OnPropertyChanging();
                model.NiveauGaucheCadreGaucheEnPied.IsCadreEntree = value;
                OnPropertyChanged();
            }
        }

        public bool NiveauGaucheCadreEntreeDroiteEnPied
        {
            get => model.NiveauGaucheCadreDroiteEnPied.IsCadreEntree;
            set
            {
                OnPropertyChanging();
                model.NiveauGaucheCadreDroiteEnPied.IsCadreEntree = value;
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// Head flags of the left level follow the same pass-through pattern.
        /// initCadreEntreeParDefaut re-announces none of the head flags.
        /// </summary>
        public bool NiveauGaucheCadreEntreeArriereEnTete
        {
            get => model.NiveauGaucheCadreArriereEnTete.IsCadreEntree;
            set
            {
                OnPropertyChanging();
                model.NiveauGaucheCadreArriereEnTete.IsCadreEntree = value;
                OnPropertyChanged();
            }
        }

        public bool NiveauGaucheCadreEntreeAvantEnTete
        {
            get => model.NiveauGaucheCadreAvantEnTete.IsCadreEntree;
            set
            {
                OnPropertyChanging();
                model.NiveauGaucheCadreAvantEnTete.IsCadreEntree = value;
                OnPropertyChanged();
            }
        }
        public bool NiveauGaucheCadreEntreeGaucheEnTete
        {
            get => model.NiveauGaucheCadreGaucheEnTete.IsCadreEntree;
            set
            {
                OnPropertyChanging();
                model.NiveauGaucheCadreGaucheEnTete.IsCadreEntree = value;
                OnPropertyChanged();
            }
        }

        public bool NiveauGaucheCadreEntreeDroiteEnTete
        {
            get => model.NiveauGaucheCadreDroiteEnTete.IsCadreEntree;
            set
            {
                OnPropertyChanging();
                model.NiveauGaucheCadreDroiteEnTete.IsCadreEntree = value;
                OnPropertyChanged();
            }
        }
        /// <summary>
        /// The right level mirrors the left: eight flags, each bound to its own NiveauDroite frame
        /// object in the model.
        /// </summary>
        public bool NiveauDroiteCadreEntreeArriereEnPied
        {
            get => model.NiveauDroiteCadreArriereEnPied.IsCadreEntree;
            set
            {
                OnPropertyChanging();
                model.NiveauDroiteCadreArriereEnPied.IsCadreEntree = value;
                OnPropertyChanged();
            }
        }

        public bool NiveauDroiteCadreEntreeAvantEnPied
        {
            get => model.NiveauDroiteCadreAvantEnPied.IsCadreEntree;
            set
            {
                OnPropertyChanging();
                model.NiveauDroiteCadreAvantEnPied.IsCadreEntree = value;
                OnPropertyChanged();
            }
        }
        public bool NiveauDroiteCadreEntreeGaucheEnPied
        {
            get => model.NiveauDroiteCadreGaucheEnPied.IsCadreEntree;
            set
            {
                OnPropertyChanging();
                model.NiveauDroiteCadreGaucheEnPied.IsCadreEntree = value;
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// The right level's right-side foot flag; ClickCadreDroitePied toggles this one.
        /// </summary>
        public bool NiveauDroiteCadreEntreeDroiteEnPied
        {
            get => model.NiveauDroiteCadreDroiteEnPied.IsCadreEntree;
            set
            {
                OnPropertyChanging();
                model.NiveauDroiteCadreDroiteEnPied.IsCadreEntree = value;
                OnPropertyChanged();
            }
        }

        public bool NiveauDroiteCadreEntreeArriereEnTete
        {
            get => model.NiveauDroiteCadreArriereEnTete.IsCadreEntree;
            set
            {
                OnPropertyChanging();
                model.NiveauDroiteCadreArriereEnTete.IsCadreEntree = value;
                OnPropertyChanged();
            }
        }

        public bool NiveauDroiteCadreEntreeAvantEnTete
        {
            get => model.NiveauDroiteCadreAvantEnTete.IsCadreEntree;
            set
            {
                OnPropertyChanging();
                model.NiveauDroiteCadreAvantEnTete.IsCadreEntree = value;
                OnPropertyChanged();
            }
        }
        public bool NiveauDroiteCadreEntreeGaucheEnTete
        {
            get => model.NiveauDroiteCadreGaucheEnTete.IsCadreEntree;
            set
            {
                OnPropertyChanging();
                model.NiveauDroiteCadreGaucheEnTete.IsCadreEntree = value;
                OnPropertyChanged();
            }
        }

        public bool NiveauDroiteCadreEntreeDroiteEnTete
        {
            get => model.NiveauDroiteCadreDroiteEnTete.IsCadreEntree;
            set
            {
                OnPropertyChanging();
                model.NiveauDroiteCadreDroiteEnTete.IsCadreEntree = value;
                OnPropertyChanged();
            }
        }
        /// <summary>
        /// The four IReglageVerins values are passed through as whole objects. Notifications fire
        /// when an object is replaced, not when members of the current object change.
        /// </summary>
        public IReglageVerins ReglageVerinsHautGauche
        {
            get => model.ReglageVerinsHautGauche;
            set
            {
                OnPropertyChanging();
                model.ReglageVerinsHautGauche = value;
                OnPropertyChanged();
            }
        }

        public IReglageVerins ReglageVerinsHautDroite
        {
            get => model.ReglageVerinsHautDroite;
            set
            {
                OnPropertyChanging();
                model.ReglageVerinsHautDroite = value;
                OnPropertyChanged();
            }
        }
        public IReglageVerins ReglageVerinsBasGauche
        {
            get => model.ReglageVerinsBasGauche;
            set
            {
                OnPropertyChanging();
                model.ReglageVerinsBasGauche = value;
                OnPropertyChanged();
            }
        }

        public IReglageVerins ReglageVerinsBasDroite
        {
            get => model.ReglageVerinsBasDroite;
            set
            {
                OnPropertyChanging();
                model.ReglageVerinsBasDroite = value;
                OnPropertyChanged();
            }
        }
        /// <summary>
        /// Runs the model's default rule once, then raises PropertyChanged for six foot flags:
        /// front and back on each level, plus the left side on the left level and the right side on
        /// the right level. Bound controls then re-read them.
        /// </summary>
        public void initCadreEntreeParDefaut()
        {
            model.setCadreEntreeParDefaut();
            OnPropertyChanged(nameof(NiveauGaucheCadreEntreeAvantEnPied));
            OnPropertyChanged(nameof(NiveauGaucheCadreEntreeArriereEnPied));
            OnPropertyChanged(nameof(NiveauGaucheCadreEntreeGaucheEnPied));
            OnPropertyChanged(nameof(NiveauDroiteCadreEntreeAvantEnPied));
            OnPropertyChanged(nameof(NiveauDroiteCadreEntreeArriereEnPied));
            OnPropertyChanged(nameof(NiveauDroiteCadreEntreeDroiteEnPied));
        }
        /// <summary>
        /// Constructeur avec un model ITourechaf6P
        /// </summary>
        /// <param name="model"></param>
        public UC_Tourechaf6PViewModel(ITourechaf6P model)
        {
            // Stored before anything else because the final initCadreEntreeParDefaut reads through
            // it; a null model throws there.
            this.model = model;
            // Plain RelayCommands without a can-execute check, so they are always enabled and
            // never need a CanExecuteChanged refresh.
            ClickLargeurGaucheCommand = new RelayCommand(ClickLargeurGauche);
            ClickLargeurDroiteCommand = new RelayCommand(ClickLargeurDroite);
            ClickHauteurCommand= new RelayCommand(ClickHauteur);
            // For the Arriere and Avant foot commands, Gauche or Droite in the name picks the
            // level. ClickCadreGauchePied and ClickCadreDroitePied each reach one side of one
            // level.
            ClickCadreArriereGauchePiedCommand = new RelayCommand(ClickCadreArriereGauchePied);
            ClickCadreArriereDroitePiedCommand = new RelayCommand(ClickCadreArriereDroitePied);
            ClickCadreAvantGauchePiedCommand = new RelayCommand(ClickCadreAvantGauchePied);
            ClickCadreAvantDroitePiedCommand = new RelayCommand(ClickCadreAvantDroitePied);
            ClickCadreGauchePiedCommand = new RelayCommand(ClickCadreGauchePied);
            ClickCadreDroitePiedCommand = new RelayCommand(ClickCadreDroitePied);

            ClickCadreArriereGaucheTeteCommand = new RelayCommand(ClickCadreArriereGaucheTete);
            ClickCadreArriereDroiteTeteCommand = new RelayCommand(ClickCadreArriereDroiteTete);
            ClickCadreAvantGaucheTeteCommand = new RelayCommand(ClickCadreAvantGaucheTete);
            ClickCadreAvantDroiteTeteCommand = new RelayCommand(ClickCadreAvantDroiteTete);
            ClickCadreGaucheTeteCommand = new RelayCommand(ClickCadreGaucheTete);
            ClickCadreDroiteTeteCommand = new RelayCommand(ClickCadreDroiteTete);
            // Applies the model's default rule once at construction and announces the six foot
            // flags.
            initCadreEntreeParDefaut();
        }

        public ICommand ClickCadreArriereGauchePiedCommand { get; set; }
        /// <summary>
        /// Each handler negates the current value and writes it back through the view-model
        /// property, so a click raises the same PropertyChanging and PropertyChanged as a binding
        /// would. For example, true becomes false, and the model frame's IsCadreEntree follows.
        /// </summary>
        private void ClickCadreArriereGauchePied()
        {
            NiveauGaucheCadreEntreeArriereEnPied = !NiveauGaucheCadreEntreeArriereEnPied;
        }
        public ICommand ClickCadreArriereDroitePiedCommand { get; set; }
        private void ClickCadreArriereDroitePied()
        {
            NiveauDroiteCadreEntreeArriereEnPied = !NiveauDroiteCadreEntreeArriereEnPied;
        }
        public ICommand ClickCadreAvantGauchePiedCommand { get; set; }
        private void ClickCadreAvantGauchePied()
        {
            NiveauGaucheCadreEntreeAvantEnPied = !NiveauGaucheCadreEntreeAvantEnPied;
        }
        public ICommand ClickCadreAvantDroitePiedCommand { get; set; }
        private void ClickCadreAvantDroitePied()
        {
            NiveauDroiteCadreEntreeAvantEnPied = !NiveauDroiteCadreEntreeAvantEnPied;
        }
        public ICommand ClickCadreGauchePiedCommand { get; set; }
        /// <summary>
        /// Targets NiveauGaucheCadreEntreeGaucheEnPied.
        /// </summary>
        private void ClickCadreGauchePied()
        {
            NiveauGaucheCadreEntreeGaucheEnPied = !NiveauGaucheCadreEntreeGaucheEnPied;
        }
        public ICommand ClickCadreDroitePiedCommand { get; set; }
        private void ClickCadreDroitePied()
        {
            NiveauDroiteCadreEntreeDroiteEnPied = !NiveauDroiteCadreEntreeDroiteEnPied;
        }
        public ICommand ClickCadreArriereGaucheTeteCommand { get; set; }
        /// <summary>
        /// Head handlers pair the same way as the foot ones: Arriere and Avant per level, Gauche on
        /// the left level and Droite on the right level.
        /// </summary>
        private void ClickCadreArriereGaucheTete()
        {
            NiveauGaucheCadreEntreeArriereEnTete = !NiveauGaucheCadreEntreeArriereEnTete;
        }
        public ICommand ClickCadreArriereDroiteTeteCommand { get; set; }
        private void ClickCadreArriereDroiteTete()
        {
            NiveauDroiteCadreEntreeArriereEnTete = !NiveauDroiteCadreEntreeArriereEnTete;
        }
        public ICommand ClickCadreAvantGaucheTeteCommand { get; set; }
        private void ClickCadreAvantGaucheTete()
        {
            NiveauGaucheCadreEntreeAvantEnTete = !NiveauGaucheCadreEntreeAvantEnTete;
        }
        public ICommand ClickCadreAvantDroiteTeteCommand { get; set; }
        private void ClickCadreAvantDroiteTete()
        {
            NiveauDroiteCadreEntreeAvantEnTete = !NiveauDroiteCadreEntreeAvantEnTete;
        }
        public ICommand ClickCadreGaucheTeteCommand { get; set; }
        private void ClickCadreGaucheTete()
        {
            NiveauGaucheCadreEntreeGaucheEnTete = !NiveauGaucheCadreEntreeGaucheEnTete;
        }
        public ICommand ClickCadreDroiteTeteCommand { get; set; }
        private void ClickCadreDroiteTete()
        {
            NiveauDroiteCadreEntreeDroiteEnTete = !NiveauDroiteCadreEntreeDroiteEnTete;
        }
        public ICommand ClickLargeurGaucheCommand { get; }
        /// <summary>
        /// Toggles between 1.0 and 1.5. A width above 1.0 drops to 1.0, and any other value (1.0,
        /// 0.5, 0 or a negative) goes to 1.5; for example, 1.2 → 1.0 → 1.5. Each click goes through
        /// the LargeurGauche setter and so re-applies the entry-frame defaults.
        /// </summary>
        private void ClickLargeurGauche() { if (LargeurGauche > 1.0) { LargeurGauche = 1.0; } else { LargeurGauche = 1.5; } }

        public ICommand ClickLargeurDroiteCommand { get; }
        /// <summary>
        /// Same switch for the right width. Changing only the right side still re-runs the defaults
        /// and announces the left level's foot flags too.
        /// </summary>
        private void ClickLargeurDroite() { if (LargeurDroite > 1.0) { LargeurDroite = 1.0; } else { LargeurDroite = 1.5; } }

        public ICommand ClickHauteurCommand { get; }
        /// <summary>
        /// Same switch for the shared height, again going through initCadreEntreeParDefaut.
        /// </summary>
        private void ClickHauteur() { if (Hauteur > 1.0) { Hauteur = 1.0; } else { Hauteur = 1.5; } }

    }

}
