/*
 * Exposes an ITourechaf4P model to a view, with each property reading and writing straight through
 * to the model and raising PropertyChanging and PropertyChanged around the write. Eight booleans
 * carry the IsCadreEntree flag of each side at foot and at head, and four properties pass through
 * the IReglageVerins values. Each flag and both dimensions have a command that flips them.
 * Changing Largeur or Hauteur re-runs the model's setCadreEntreeParDefaut.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using Noemi.Metier.Interfaces.TourechafIsolee;
using System.Windows.Input;

namespace ALRERIA.ViewModels.TourechafIsolee
{
    /// <summary>
    /// Classe principale du viewmodel ITourechaf4P
    /// </summary>
    public class UC_Tourechaf4PViewModel : ObservableObject
    {
        /// <summary>
        /// Public and assignable, and dereferenced by every property. It must hold a model before
        /// any binding or command runs, and the constructor already reads through it.
        /// </summary>
        public ITourechaf4P model;
        public double Largeur
        {
            get => model.Largeur;
            set
            {
                // Order matters. Changing is raised before the model changes, then the frame
                // defaults are re-applied and the four EnPied flags are announced, and only then
                // is Largeur itself announced.
                OnPropertyChanging();
                model.Largeur = value;
                initCadreEntreeParDefaut();
                OnPropertyChanged();
            }
        }

        public double Hauteur
        {
            get => model.Hauteur;
            set
            {
                // Same sequence as Largeur: a new height also re-runs the model's entry-frame
                // defaults.
                OnPropertyChanging();
                model.Hauteur = value;
                initCadreEntreeParDefaut();
                OnPropertyChanged();
            }
        }

        public bool CadreEntreeArriereEnPied
        {
            // Each flag property reads IsCadreEntree from its own frame object in the model, so a
            // re-read always shows the model's current value. Only the setters and
            // initCadreEntreeParDefaut raise notifications.
            get => model.CadreArriereEnPied.IsCadreEntree;
            set
            {
                OnPropertyChanging();
                model.CadreArriereEnPied.IsCadreEntree = value;
                OnPropertyChanged();
            }
        }

        public bool CadreEntreeAvantEnPied
        {
            get => model.CadreAvantEnPied.IsCadreEntree;
            set
            {
                OnPropertyChanging();
                model.CadreAvantEnPied.IsCadreEntree = value;
                OnPropertyChanged();
            }
        }
        public bool CadreEntreeGaucheEnPied
        {
            get => model.CadreGaucheEnPied.IsCadreEntree;
            set
            {
                OnPropertyChanging();
                model.CadreGaucheEnPied.IsCadreEntree = value;
                OnPropertyChanged();
            }
        }

        public bool CadreEntreeDroiteEnPied
        {
            get => model.CadreDroiteEnPied.IsCadreEntree;
            set
            {
                OnPropertyChanging();
                model.CadreDroiteEnPied.IsCadreEntree = value;
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// The four EnTete flags follow the same pattern, but initCadreEntreeParDefaut does not
        /// re-announce them.
        /// </summary>
        public bool CadreEntreeArriereEnTete
        {
            get => model.CadreArriereEnTete.IsCadreEntree;
            set
            {
                OnPropertyChanging();
                model.CadreArriereEnTete.IsCadreEntree = value;
                OnPropertyChanged();
            }
        }

        public bool CadreEntreeAvantEnTete
        {
            get => model.CadreAvantEnTete.IsCadreEntree;
            set
            {
                OnPropertyChanging();
                model.CadreAvantEnTete.IsCadreEntree = value;
                OnPropertyChanged();
            }
        }
        public bool CadreEntreeGaucheEnTete
        {
            get => model.CadreGaucheEnTete.IsCadreEntree;
            set
            {
                OnPropertyChanging();
                model.CadreGaucheEnTete.IsCadreEntree = value;
                OnPropertyChanged();
            }
        }

        public bool CadreEntreeDroiteEnTete
        {
            get => model.CadreDroiteEnTete.IsCadreEntree;
            set
            {
                OnPropertyChanging();
                model.CadreDroiteEnTete.IsCadreEntree = value;
                OnPropertyChanged();
            }
        }
        /// <summary>
        /// The whole IReglageVerins object is passed through. Replacing it notifies the view, but
        /// changes inside the current object raise nothing here.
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
        /// Asks the model to apply its default entry-frame rule, then raises PropertyChanged for
        /// the four EnPied properties so bound controls re-read them. It is called by the
        /// constructor and by the Largeur and Hauteur setters.
        /// </summary>
        public void initCadreEntreeParDefaut()
        {
            model.setCadreEntreeParDefaut();
            OnPropertyChanged(nameof(CadreEntreeAvantEnPied));
            OnPropertyChanged(nameof(CadreEntreeArriereEnPied));
            OnPropertyChanged(nameof(CadreEntreeGaucheEnPied));
            OnPropertyChanged(nameof(CadreEntreeDroiteEnPied));
        }
        /// <summary>
        /// Constructeur avec un model ITourechaf4P
        /// </summary>
        /// <param name="model"></param>
        public UC_Tourechaf4PViewModel(ITourechaf4P model)
        {
            // Stored first because initCadreEntreeParDefaut at the end reads through it; a null
            // model throws there.
            this.model = model;
            // Each RelayCommand is built without a can-execute predicate, so every command is
            // always enabled.
            ClickLargeurCommand = new RelayCommand(ClickLargeur);
            ClickHauteurCommand= new RelayCommand(ClickHauteur);
            ClickCadreArrierePiedCommand = new RelayCommand(ClickCadreArrierePied);
            ClickCadreAvantPiedCommand = new RelayCommand(ClickCadreAvantPied);
            ClickCadreGauchePiedCommand = new RelayCommand(ClickCadreGauchePied);
            ClickCadreDroitePiedCommand = new RelayCommand(ClickCadreDroitePied);
            ClickCadreArriereTeteCommand = new RelayCommand(ClickCadreArriereTete);
            ClickCadreAvantTeteCommand = new RelayCommand(ClickCadreAvantTete);
            ClickCadreGaucheTeteCommand = new RelayCommand(ClickCadreGaucheTete);
            ClickCadreDroiteTeteCommand = new RelayCommand(ClickCadreDroiteTete);
            // Applies the model's default rule once at construction and announces the four EnPied
            // flags, so the view starts from those values.
            initCadreEntreeParDefaut();
        }


        public ICommand ClickCadreArrierePiedCommand { get; set; }
        /// <summary>
        /// Each click handler flips one flag through the view-model property, not the model, so the
        /// setter's notifications reach the view.
        /// </summary>
        private void ClickCadreArrierePied() 
        {
            CadreEntreeArriereEnPied = !CadreEntreeArriereEnPied;
        }
        public ICommand ClickCadreAvantPiedCommand { get; set; }
        private void ClickCadreAvantPied()
        {
            CadreEntreeAvantEnPied = !CadreEntreeAvantEnPied;
        }
        public ICommand ClickCadreGauchePiedCommand { get; set; }
        private void ClickCadreGauchePied()
        {
            CadreEntreeGaucheEnPied = !CadreEntreeGaucheEnPied;
        }
        public ICommand ClickCadreDroitePiedCommand { get; set; }
        private void ClickCadreDroitePied()
        {
            CadreEntreeDroiteEnPied = !CadreEntreeDroiteEnPied;
        }
        public ICommand ClickCadreArriereTeteCommand { get; set; }
        private void ClickCadreArriereTete()
        {
            CadreEntreeArriereEnTete = !CadreEntreeArriereEnTete;
        }
        public ICommand ClickCadreAvantTeteCommand { get; set; }
        private void ClickCadreAvantTete()
        {
            CadreEntreeAvantEnTete = !CadreEntreeAvantEnTete;
        }
        public ICommand ClickCadreGaucheTeteCommand { get; set; }
        private void ClickCadreGaucheTete()
        {
            CadreEntreeGaucheEnTete = !CadreEntreeGaucheEnTete;
        }
        public ICommand ClickCadreDroiteTeteCommand { get; set; }
        private void ClickCadreDroiteTete()
        {
            CadreEntreeDroiteEnTete = !CadreEntreeDroiteEnTete;
        }
        public ICommand ClickLargeurCommand { get; }
        /// <summary>
        /// Switches between two sizes. Any value above 1.0 becomes 1.0, and anything else (1.0,
        /// 0.8, zero or negative) becomes 1.5; for example, 1.5 → 1.0 → 1.5. It goes through the
        /// Largeur setter, so the frame defaults are re-run each time.
        /// </summary>
        private void ClickLargeur() { if (Largeur > 1.0) { Largeur = 1.0; } else { Largeur = 1.5; } }

        public ICommand ClickHauteurCommand { get; }
        /// <summary>
        /// Same two-value switch for Hauteur, with the same re-run of the entry-frame defaults.
        /// </summary>
        private void ClickHauteur() { if (Hauteur > 1.0) { Hauteur = 1.0; } else { Hauteur = 1.5; } }

    }

}
