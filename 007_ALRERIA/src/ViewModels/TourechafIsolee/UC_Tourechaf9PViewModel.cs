/*
 * A view model that wraps an ITourechaf9P model for binding: four dimension properties, thirty-two
 * boolean frame flags, four IReglageVerins objects and twenty commands all read from and write to
 * that one model, and it keeps no copy of any value. Each setter raises OnPropertyChanging, writes
 * to the model, then raises OnPropertyChanged. A dimension setter also runs
 * initCadreEntreeParDefaut between the write and its own change notice, so the model's
 * default-frame step follows every dimension change. The constructor must store the model before
 * anything else, because its last step calls into that model.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using Noemi.Metier.Interfaces.TourechafIsolee;
using System.Windows.Input;

namespace ALRERIA.ViewModels.TourechafIsolee
{
    /// <summary>
    /// Extends ObservableObject only to get OnPropertyChanging and OnPropertyChanged. Besides the
    /// model and the command references it has no fields, so every getter reads the current model
    /// state and a value changed directly on the model shows up on the next read.
    /// </summary>
    public class UC_Tourechaf9PViewModel : ObservableObject
    {
        /// <summary>
        /// The single object that every property and command goes through. Assigning another object
        /// to this public field raises no notifications, so bound views keep stale values until
        /// each property is read again. A null here makes every getter and setter throw
        /// NullReferenceException.
        /// </summary>
        public ITourechaf9P model;
        /// <summary>
        /// Forwards to model.LargeurGauche. Unlike the flag properties, setting it also runs
        /// initCadreEntreeParDefaut, so a width change can alter the frame flags as well.
        /// </summary>
        public double LargeurGauche
        {
            get { return this.model.LargeurGauche; }
            set
            {
                // The changing notice goes out while the model still holds the old value, so
                // listeners of PropertyChanging can read it.
                OnPropertyChanging(nameof(this.LargeurGauche));
                model.LargeurGauche = value;
                // Runs after the new width is stored, so setCadreEntreeParDefaut works from the
                // updated dimension; the eight flag notices it raises therefore arrive before this
                // property's own PropertyChanged.
                initCadreEntreeParDefaut();
                // Raised on every assignment, even when the value is unchanged, because the setter
                // never compares old and new values.
                OnPropertyChanged(nameof(this.LargeurGauche));
            }
        }
        /// <summary>
        /// Same pattern as LargeurGauche: write to the model, run the default-frame step, then
        /// notify for this property.
        /// </summary>
        public double LargeurDroite
        {
            get { return this.model.LargeurDroite; }
            set
            {
                OnPropertyChanging(nameof(this.LargeurDroite));
                model.LargeurDroite = value;
                initCadreEntreeParDefaut();
                OnPropertyChanged(nameof(this.LargeurDroite));
            }
        }
        /// <summary>
        /// Same pattern as LargeurGauche, forwarding to model.HauteurHaut and running the
        /// default-frame step after each write.
        /// </summary>
        public double HauteurHaut
        {
            get { return this.model.HauteurHaut; }
            set
            {
                OnPropertyChanging(nameof(this.HauteurHaut));
                model.HauteurHaut = value;
                initCadreEntreeParDefaut();
                OnPropertyChanged(nameof(this.HauteurHaut));
            }
        }
        /// <summary>
        /// Same pattern as LargeurGauche, forwarding to model.HauteurBas and running the
        /// default-frame step after each write.
        /// </summary>
        public double HauteurBas
        {
            get { return this.model.HauteurBas; }
            set
            {
                OnPropertyChanging(nameof(this.HauteurBas));
                model.HauteurBas = value;
                initCadreEntreeParDefaut();
                OnPropertyChanged(nameof(this.HauteurBas));
            }
        }

        /// <summary>
        /// The first of thirty-two flag properties, named Niveau + corner (AvantGauche,
        /// AvantDroite, ArriereGauche, ArriereDroite) + CadreEntree + side (Arriere, Avant, Gauche,
        /// Droite) + EnPied or EnTete. Each one reads and writes IsCadreEntree on the matching
        /// model sub-object and raises only its own two notices, with no default-frame step.
        /// </summary>
        public bool NiveauAvantGaucheCadreEntreeArriereEnPied
        {
            // The model's sub-object must be non-null; the view model never creates or checks
            // these objects.
            get { return this.model.NiveauAvantGaucheCadreArriereEnPied.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauAvantGaucheCadreEntreeArriereEnPied));
                model.NiveauAvantGaucheCadreArriereEnPied.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauAvantGaucheCadreEntreeArriereEnPied));
            }
        }
        /// <summary>
        /// initCadreEntreeParDefaut re-announces this flag after a dimension change; it has a
        /// toggle command, ClickNiveauAvantGaucheCadreAvantPiedCommand.
        /// </summary>
        public bool NiveauAvantGaucheCadreEntreeAvantEnPied
        {
            get { return this.model.NiveauAvantGaucheCadreAvantEnPied.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauAvantGaucheCadreEntreeAvantEnPied));
                model.NiveauAvantGaucheCadreAvantEnPied.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauAvantGaucheCadreEntreeAvantEnPied));
            }
        }
        /// <summary>
        /// initCadreEntreeParDefaut re-announces this flag too, and
        /// ClickNiveauAvantGaucheCadreGauchePiedCommand toggles it.
        /// </summary>
        public bool NiveauAvantGaucheCadreEntreeGaucheEnPied
        {
            get { return this.model.NiveauAvantGaucheCadreGaucheEnPied.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauAvantGaucheCadreEntreeGaucheEnPied));
                model.NiveauAvantGaucheCadreGaucheEnPied.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauAvantGaucheCadreEntreeGaucheEnPied));
            }
        }
        /// <summary>
        /// initCadreEntreeParDefaut does not re-announce this flag and no command toggles it; it
        /// changes only when the view writes it through a binding.
        /// </summary>
        public bool NiveauAvantGaucheCadreEntreeDroiteEnPied
        {
            get { return this.model.NiveauAvantGaucheCadreDroiteEnPied.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauAvantGaucheCadreEntreeDroiteEnPied));
                model.NiveauAvantGaucheCadreDroiteEnPied.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauAvantGaucheCadreEntreeDroiteEnPied));
            }
        }




        /// <summary>
        /// The EnTete group for the AvantGauche corner mirrors the EnPied group above, but
        /// initCadreEntreeParDefaut raises no notice for any EnTete flag.
        /// </summary>
        public bool NiveauAvantGaucheCadreEntreeArriereEnTete
        {
            get { return this.model.NiveauAvantGaucheCadreArriereEnTete.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauAvantGaucheCadreEntreeArriereEnTete));
                model.NiveauAvantGaucheCadreArriereEnTete.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauAvantGaucheCadreEntreeArriereEnTete));
            }
        }
        /// <summary>
        /// Toggled by ClickNiveauAvantGaucheCadreAvantTeteCommand.
        /// </summary>
        public bool NiveauAvantGaucheCadreEntreeAvantEnTete
        {
            get { return this.model.NiveauAvantGaucheCadreAvantEnTete.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauAvantGaucheCadreEntreeAvantEnTete));
                model.NiveauAvantGaucheCadreAvantEnTete.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauAvantGaucheCadreEntreeAvantEnTete));
            }
        }
        /// <summary>
        /// Toggled by ClickNiveauAvantGaucheCadreGaucheTeteCommand.
        /// </summary>
        public bool NiveauAvantGaucheCadreEntreeGaucheEnTete
        {
            get { return this.model.NiveauAvantGaucheCadreGaucheEnTete.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauAvantGaucheCadreEntreeGaucheEnTete));
                model.NiveauAvantGaucheCadreGaucheEnTete.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauAvantGaucheCadreEntreeGaucheEnTete));
            }
        }
        public bool NiveauAvantGaucheCadreEntreeDroiteEnTete
        {
            get { return this.model.NiveauAvantGaucheCadreDroiteEnTete.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauAvantGaucheCadreEntreeDroiteEnTete));
                model.NiveauAvantGaucheCadreDroiteEnTete.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauAvantGaucheCadreEntreeDroiteEnTete));
            }
        }




        /// <summary>
        /// AvantDroite corner, EnPied level. The Avant and Droite sides are the ones re-announced
        /// after a dimension change and the ones that have toggle commands.
        /// </summary>
        public bool NiveauAvantDroiteCadreEntreeArriereEnPied
        {
            get { return this.model.NiveauAvantDroiteCadreArriereEnPied.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauAvantDroiteCadreEntreeArriereEnPied));
                model.NiveauAvantDroiteCadreArriereEnPied.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauAvantDroiteCadreEntreeArriereEnPied));
            }
        }
        public bool NiveauAvantDroiteCadreEntreeAvantEnPied
        {
            get { return this.model.NiveauAvantDroiteCadreAvantEnPied.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauAvantDroiteCadreEntreeAvantEnPied));
                model.NiveauAvantDroiteCadreAvantEnPied.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauAvantDroiteCadreEntreeAvantEnPied));
            }
        }
        public bool NiveauAvantDroiteCadreEntreeGaucheEnPied
        {
            get { return this.model.NiveauAvantDroiteCadreGaucheEnPied.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauAvantDroiteCadreEntreeGaucheEnPied));
                model.NiveauAvantDroiteCadreGaucheEnPied.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauAvantDroiteCadreEntreeGaucheEnPied));
            }
        }
        public bool NiveauAvantDroiteCadreEntreeDroiteEnPied
        {
            get { return this.model.NiveauAvantDroiteCadreDroiteEnPied.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauAvantDroiteCadreEntreeDroiteEnPied));
                model.NiveauAvantDroiteCadreDroiteEnPied.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauAvantDroiteCadreEntreeDroiteEnPied));
            }
        }



        /// <summary>
        /// AvantDroite corner, EnTete level. Only the Avant and Droite sides have toggle commands
        /// here, and none of these four flags is re-announced after a dimension change.
        /// </summary>
        public bool NiveauAvantDroiteCadreEntreeArriereEnTete
        {
            get { return this.model.NiveauAvantDroiteCadreArriereEnTete.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauAvantDroiteCadreEntreeArriereEnTete));
                model.NiveauAvantDroiteCadreArriereEnTete.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauAvantDroiteCadreEntreeArriereEnTete));
            }
        }
        public bool NiveauAvantDroiteCadreEntreeAvantEnTete
        {
            get { return this.model.NiveauAvantDroiteCadreAvantEnTete.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauAvantDroiteCadreEntreeAvantEnTete));
                model.NiveauAvantDroiteCadreAvantEnTete.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauAvantDroiteCadreEntreeAvantEnTete));
            }
        }
        public bool NiveauAvantDroiteCadreEntreeGaucheEnTete
        {
            get { return this.model.NiveauAvantDroiteCadreGaucheEnTete.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauAvantDroiteCadreEntreeGaucheEnTete));
                model.NiveauAvantDroiteCadreGaucheEnTete.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauAvantDroiteCadreEntreeGaucheEnTete));
            }
        }
        public bool NiveauAvantDroiteCadreEntreeDroiteEnTete
        {
            get { return this.model.NiveauAvantDroiteCadreDroiteEnTete.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauAvantDroiteCadreEntreeDroiteEnTete));
                model.NiveauAvantDroiteCadreDroiteEnTete.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauAvantDroiteCadreEntreeDroiteEnTete));
            }
        }



        /// <summary>
        /// ArriereGauche corner, EnPied level. Arriere and Gauche are the sides with commands and
        /// with notices from initCadreEntreeParDefaut.
        /// </summary>
        public bool NiveauArriereGaucheCadreEntreeArriereEnPied
        {
            get { return this.model.NiveauArriereGaucheCadreArriereEnPied.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauArriereGaucheCadreEntreeArriereEnPied));
                model.NiveauArriereGaucheCadreArriereEnPied.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauArriereGaucheCadreEntreeArriereEnPied));
            }
        }
        public bool NiveauArriereGaucheCadreEntreeAvantEnPied
        {
            get { return this.model.NiveauArriereGaucheCadreAvantEnPied.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauArriereGaucheCadreEntreeAvantEnPied));
                model.NiveauArriereGaucheCadreAvantEnPied.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauArriereGaucheCadreEntreeAvantEnPied));
            }
        }
        public bool NiveauArriereGaucheCadreEntreeGaucheEnPied
        {
            get { return this.model.NiveauArriereGaucheCadreGaucheEnPied.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauArriereGaucheCadreEntreeGaucheEnPied));
                model.NiveauArriereGaucheCadreGaucheEnPied.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauArriereGaucheCadreEntreeGaucheEnPied));
            }
        }
        public bool NiveauArriereGaucheCadreEntreeDroiteEnPied
        {
            get { return this.model.NiveauArriereGaucheCadreDroiteEnPied.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauArriereGaucheCadreEntreeDroiteEnPied));
                model.NiveauArriereGaucheCadreDroiteEnPied.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauArriereGaucheCadreEntreeDroiteEnPied));
            }
        }



        /// <summary>
        /// ArriereGauche corner, EnTete level. The Arriere and Gauche sides have commands; none of
        /// the four gets a notice from the default-frame step.
        /// </summary>
        public bool NiveauArriereGaucheCadreEntreeArriereEnTete
        {
            get { return this.model.NiveauArriereGaucheCadreArriereEnTete.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauArriereGaucheCadreEntreeArriereEnTete));
                model.NiveauArriereGaucheCadreArriereEnTete.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauArriereGaucheCadreEntreeArriereEnTete));
            }
        }
        public bool NiveauArriereGaucheCadreEntreeAvantEnTete
        {
            get { return this.model.NiveauArriereGaucheCadreAvantEnTete.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauArriereGaucheCadreEntreeAvantEnTete));
                model.NiveauArriereGaucheCadreAvantEnTete.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauArriereGaucheCadreEntreeAvantEnTete));
            }
        }
        public bool NiveauArriereGaucheCadreEntreeGaucheEnTete
        {
            get { return this.model.NiveauArriereGaucheCadreGaucheEnTete.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauArriereGaucheCadreEntreeGaucheEnTete));
                model.NiveauArriereGaucheCadreGaucheEnTete.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauArriereGaucheCadreEntreeGaucheEnTete));
            }
        }
        public bool NiveauArriereGaucheCadreEntreeDroiteEnTete
        {
            get { return this.model.NiveauArriereGaucheCadreDroiteEnTete.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauArriereGaucheCadreEntreeDroiteEnTete));
                model.NiveauArriereGaucheCadreDroiteEnTete.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauArriereGaucheCadreEntreeDroiteEnTete));
            }
        }




        /// <summary>
        /// ArriereDroite corner, EnPied level. Arriere and Droite are the sides re-announced after
        /// a dimension change and toggled by commands.
        /// </summary>
        public bool NiveauArriereDroiteCadreEntreeArriereEnPied
        {
            get { return this.model.NiveauArriereDroiteCadreArriereEnPied.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauArriereDroiteCadreEntreeArriereEnPied));
                model.NiveauArriereDroiteCadreArriereEnPied.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauArriereDroiteCadreEntreeArriereEnPied));
            }
        }
        public bool NiveauArriereDroiteCadreEntreeAvantEnPied
        {
            get { return this.model.NiveauArriereDroiteCadreAvantEnPied.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauArriereDroiteCadreEntreeAvantEnPied));
                model.NiveauArriereDroiteCadreAvantEnPied.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauArriereDroiteCadreEntreeAvantEnPied));
            }
        }
        public bool NiveauArriereDroiteCadreEntreeGaucheEnPied
        {
            get { return this.model.NiveauArriereDroiteCadreGaucheEnPied.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauArriereDroiteCadreEntreeGaucheEnPied));
                model.NiveauArriereDroiteCadreGaucheEnPied.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauArriereDroiteCadreEntreeGaucheEnPied));
            }
        }
        public bool NiveauArriereDroiteCadreEntreeDroiteEnPied
        {
            get { return this.model.NiveauArriereDroiteCadreDroiteEnPied.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauArriereDroiteCadreEntreeDroiteEnPied));
                model.NiveauArriereDroiteCadreDroiteEnPied.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauArriereDroiteCadreEntreeDroiteEnPied));
            }
        }



        /// <summary>
        /// ArriereDroite corner, EnTete level. The Arriere and Droite sides have toggle commands,
        /// and the default-frame step raises no notice here.
        /// </summary>
        public bool NiveauArriereDroiteCadreEntreeArriereEnTete
        {
            get { return this.model.NiveauArriereDroiteCadreArriereEnTete.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauArriereDroiteCadreEntreeArriereEnTete));
                model.NiveauArriereDroiteCadreArriereEnTete.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauArriereDroiteCadreEntreeArriereEnTete));
            }
        }
        public bool NiveauArriereDroiteCadreEntreeAvantEnTete
        {
            get { return this.model.NiveauArriereDroiteCadreAvantEnTete.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauArriereDroiteCadreEntreeAvantEnTete));
                model.NiveauArriereDroiteCadreAvantEnTete.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauArriereDroiteCadreEntreeAvantEnTete));
            }
        }
        public bool NiveauArriereDroiteCadreEntreeGaucheEnTete
        {
            get { return this.model.NiveauArriereDroiteCadreGaucheEnTete.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauArriereDroiteCadreEntreeGaucheEnTete));
                model.NiveauArriereDroiteCadreGaucheEnTete.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauArriereDroiteCadreEntreeGaucheEnTete));
            }
        }
        public bool NiveauArriereDroiteCadreEntreeDroiteEnTete
        {
            get { return this.model.NiveauArriereDroiteCadreDroiteEnTete.IsCadreEntree; }
            set
            {
                OnPropertyChanging(nameof(this.NiveauArriereDroiteCadreEntreeDroiteEnTete));
                model.NiveauArriereDroiteCadreDroiteEnTete.IsCadreEntree = value;
                OnPropertyChanged(nameof(this.NiveauArriereDroiteCadreEntreeDroiteEnTete));
            }
        }

        /// <summary>
        /// Forwards the whole IReglageVerins reference to the model. Only the reference is swapped
        /// and announced; the default-frame step is not run, and changes made inside the object
        /// raise nothing from this view model.
        /// </summary>
        public IReglageVerins ReglageVerinsHautGauche
        {
            get { return this.model.ReglageVerinsHautGauche; }
            set
            {
                OnPropertyChanging(nameof(this.ReglageVerinsHautGauche));
                model.ReglageVerinsHautGauche = value;
                OnPropertyChanged(nameof(this.ReglageVerinsHautGauche));
            }
        }
        /// <summary>
        /// Same reference pass-through as ReglageVerinsHautGauche.
        /// </summary>
        public IReglageVerins ReglageVerinsHautDroite
        {
            get { return this.model.ReglageVerinsHautDroite; }
            set
            {
                OnPropertyChanging(nameof(this.ReglageVerinsHautDroite));
                model.ReglageVerinsHautDroite = value;
                OnPropertyChanged(nameof(this.ReglageVerinsHautDroite));
            }
        }
        /// <summary>
        /// Same reference pass-through as ReglageVerinsHautGauche.
        /// </summary>
        public IReglageVerins ReglageVerinsBasGauche
        {
            get { return this.model.ReglageVerinsBasGauche; }
            set
            {
                OnPropertyChanging(nameof(this.ReglageVerinsBasGauche));
                model.ReglageVerinsBasGauche = value;
                OnPropertyChanged(nameof(this.ReglageVerinsBasGauche));
            }
        }
        /// <summary>
        /// Same reference pass-through as ReglageVerinsHautGauche.
        /// </summary>
        public IReglageVerins ReglageVerinsBasDroite
        {
            get { return this.model.ReglageVerinsBasDroite; }
            set
            {
                OnPropertyChanging(nameof(this.ReglageVerinsBasDroite));
                model.ReglageVerinsBasDroite = value;
                OnPropertyChanged(nameof(this.ReglageVerinsBasDroite));
            }
        }

        /// <summary>
        /// Lets the model recompute its default frame flags, then tells the view to re-read eight
        /// EnPied flags: for each corner, the two sides named after that corner. The other
        /// twenty-four flags get no notice here, so a view bound to one of them refreshes only when
        /// that flag's own setter runs.
        /// </summary>
        public void initCadreEntreeParDefaut()
        {
            // This comes before the notices, so views that re-read the flags see the values the
            // model has just set.
            this.model.setCadreEntreeParDefaut();
            // These notices are raised without OnPropertyChanging, so listeners that rely on the
            // changing event never see the old value of these eight flags.
            OnPropertyChanged(nameof(NiveauAvantGaucheCadreEntreeAvantEnPied));
            OnPropertyChanged(nameof(NiveauAvantGaucheCadreEntreeGaucheEnPied));
            OnPropertyChanged(nameof(NiveauAvantDroiteCadreEntreeAvantEnPied));
            OnPropertyChanged(nameof(NiveauAvantDroiteCadreEntreeDroiteEnPied));
            OnPropertyChanged(nameof(NiveauArriereGaucheCadreEntreeArriereEnPied));
            OnPropertyChanged(nameof(NiveauArriereGaucheCadreEntreeGaucheEnPied));
            OnPropertyChanged(nameof(NiveauArriereDroiteCadreEntreeArriereEnPied));
            OnPropertyChanged(nameof(NiveauArriereDroiteCadreEntreeDroiteEnPied));
        }

        /// <summary>
        /// Stores the model, creates one RelayCommand for each dimension and for each of sixteen
        /// flags, then runs the default-frame step once. Because that last call goes through the
        /// model, a null argument throws here.
        /// </summary>
        public UC_Tourechaf9PViewModel(ITourechaf9P model)
        {
            // Must come first: initCadreEntreeParDefaut at the end of the constructor dereferences
            // this field.
            this.model = model;
            // The four dimension commands have get-only properties, so they can be assigned only
            // in the constructor.
            ClickLargeurGaucheCommand = new RelayCommand(ClickLargeurGauche);
            ClickLargeurDroiteCommand = new RelayCommand(ClickLargeurDroite);
            ClickHauteurHautCommand = new RelayCommand(ClickHauteurHaut);
            ClickHauteurBasCommand = new RelayCommand(ClickHauteurBas);

            // The eight EnPied commands cover exactly the eight flags that
            // initCadreEntreeParDefaut re-announces, two sides per corner. These command
            // properties have public setters, so outside code can replace them after construction.
            ClickNiveauArriereGaucheCadreArrierePiedCommand = 
                new RelayCommand(ClickNiveauArriereGaucheCadreArrierePied);
            ClickNiveauArriereDroiteCadreArrierePiedCommand =
                new RelayCommand(ClickNiveauArriereDroiteCadreArrierePied);
            ClickNiveauArriereGaucheCadreGauchePiedCommand =
                new RelayCommand(ClickNiveauArriereGaucheCadreGauchePied);
            ClickNiveauArriereDroiteCadreDroitePiedCommand =
                new RelayCommand(ClickNiveauArriereDroiteCadreDroitePied);
            ClickNiveauAvantGaucheCadreGauchePiedCommand =
                new RelayCommand(ClickNiveauAvantGaucheCadreGauchePied);
            ClickNiveauAvantDroiteCadreDroitePiedCommand =
                new RelayCommand(ClickNiveauAvantDroiteCadreDroitePied);
            ClickNiveauAvantGaucheCadreAvantPiedCommand =
                new RelayCommand(ClickNiveauAvantGaucheCadreAvantPied);
            ClickNiveauAvantDroiteCadreAvantPiedCommand =
                new RelayCommand(ClickNiveauAvantDroiteCadreAvantPied);

            // The eight EnTete commands follow the same corner-and-side pairs as the EnPied ones.
            // The other sixteen flags have properties but no command.
            ClickNiveauArriereGaucheCadreArriereTeteCommand =
                new RelayCommand(ClickNiveauArriereGaucheCadreArriereTete);
            ClickNiveauArriereDroiteCadreArriereTeteCommand =
                new RelayCommand(ClickNiveauArriereDroiteCadreArriereTete);
            ClickNiveauArriereGaucheCadreGaucheTeteCommand =
                new RelayCommand(ClickNiveauArriereGaucheCadreGaucheTete);
            ClickNiveauArriereDroiteCadreDroiteTeteCommand =
                new RelayCommand(ClickNiveauArriereDroiteCadreDroiteTete);
            ClickNiveauAvantGaucheCadreGaucheTeteCommand =
                new RelayCommand(ClickNiveauAvantGaucheCadreGaucheTete);
            ClickNiveauAvantDroiteCadreDroiteTeteCommand =
                new RelayCommand(ClickNiveauAvantDroiteCadreDroiteTete);
            ClickNiveauAvantGaucheCadreAvantTeteCommand =
                new RelayCommand(ClickNiveauAvantGaucheCadreAvantTete);
            ClickNiveauAvantDroiteCadreAvantTeteCommand =
                new RelayCommand(ClickNiveauAvantDroiteCadreAvantTete);
            // Runs after all commands exist, so any handler that reacts to the resulting
            // PropertyChanged notices already finds every command property set.
            initCadreEntreeParDefaut();
        }

        /// <summary>
        /// The property names the corner and side but drops Entree and En, so the matching flag has
        /// to be found by corner, side and Pied or Tete.
        /// </summary>
        public ICommand ClickNiveauArriereGaucheCadreArrierePiedCommand { get; set; }
        /// <summary>
        /// Reads the flag through its getter, negates it and writes it back through the setter, so
        /// both change notices fire. For example, false becomes true, and a second call returns it
        /// to false.
        /// </summary>
        void ClickNiveauArriereGaucheCadreArrierePied()
        {
            this.NiveauArriereGaucheCadreEntreeArriereEnPied = !this.NiveauArriereGaucheCadreEntreeArriereEnPied;
        }
        /// <summary>
        /// Same read, negate and write toggle for the ArriereDroite corner, Arriere side, EnPied.
        /// </summary>
        public ICommand ClickNiveauArriereDroiteCadreArrierePiedCommand { get; set; }
        void ClickNiveauArriereDroiteCadreArrierePied()
        {
            this.NiveauArriereDroiteCadreEntreeArriereEnPied = !this.NiveauArriereDroiteCadreEntreeArriereEnPied;
        }
        /// <summary>
        /// Toggles the ArriereGauche corner, Gauche side, EnPied flag.
        /// </summary>
        public ICommand ClickNiveauArriereGaucheCadreGauchePiedCommand { get; set; }
        void ClickNiveauArriereGaucheCadreGauchePied()
        {
            this.NiveauArriereGaucheCadreEntreeGaucheEnPied = !this.NiveauArriereGaucheCadreEntreeGaucheEnPied;
        }
        /// <summary>
        /// Toggles the ArriereDroite corner, Droite side, EnPied flag.
        /// </summary>
        public ICommand ClickNiveauArriereDroiteCadreDroitePiedCommand { get; set; }
        void ClickNiveauArriereDroiteCadreDroitePied()
        {
            this.NiveauArriereDroiteCadreEntreeDroiteEnPied = !this.NiveauArriereDroiteCadreEntreeDroiteEnPied;
        }      
        /// <summary>
        /// Toggles the AvantGauche corner, Gauche side, EnPied flag.
        /// </summary>
        public ICommand ClickNiveauAvantGaucheCadreGauchePiedCommand { get; set; }
        void ClickNiveauAvantGaucheCadreGauchePied()
        {
            this.NiveauAvantGaucheCadreEntreeGaucheEnPied = !this.NiveauAvantGaucheCadreEntreeGaucheEnPied;
        }
        /// <summary>
        /// Toggles the AvantDroite corner, Droite side, EnPied flag.
        /// </summary>
        public ICommand ClickNiveauAvantDroiteCadreDroitePiedCommand { get; set; }
        void ClickNiveauAvantDroiteCadreDroitePied()
        {
            this.NiveauAvantDroiteCadreEntreeDroiteEnPied = !this.NiveauAvantDroiteCadreEntreeDroiteEnPied;
        }
        /// <summary>
        /// Toggles the AvantGauche corner, Avant side, EnPied flag.
        /// </summary>
        public ICommand ClickNiveauAvantGaucheCadreAvantPiedCommand { get; set; }
        void ClickNiveauAvantGaucheCadreAvantPied()
        {
            this.NiveauAvantGaucheCadreEntreeAvantEnPied = !this.NiveauAvantGaucheCadreEntreeAvantEnPied;
        }
        /// <summary>
        /// Toggles the AvantDroite corner, Avant side, EnPied flag.
        /// </summary>
        public ICommand ClickNiveauAvantDroiteCadreAvantPiedCommand { get; set; }
        void ClickNiveauAvantDroiteCadreAvantPied()
        {
            this.NiveauAvantDroiteCadreEntreeAvantEnPied = !this.NiveauAvantDroiteCadreEntreeAvantEnPied;
        }

        /// <summary>
        /// EnTete toggles use the same pattern. They pass through setters that skip the
        /// default-frame step, so toggling one changes no other flag.
        /// </summary>
        public ICommand ClickNiveauArriereGaucheCadreArriereTeteCommand { get; set; }
        void ClickNiveauArriereGaucheCadreArriereTete()
        {
            this.NiveauArriereGaucheCadreEntreeArriereEnTete = !this.NiveauArriereGaucheCadreEntreeArriereEnTete;
        }
        /// <summary>
        /// Toggles the ArriereDroite corner, Arriere side, EnTete flag.
        /// </summary>
        public ICommand ClickNiveauArriereDroiteCadreArriereTeteCommand { get; set; }
        void ClickNiveauArriereDroiteCadreArriereTete()
        {
            this.NiveauArriereDroiteCadreEntreeArriereEnTete = !this.NiveauArriereDroiteCadreEntreeArriereEnTete;
        }
        /// <summary>
        /// Toggles the ArriereGauche corner, Gauche side, EnTete flag.
        /// </summary>
        public ICommand ClickNiveauArriereGaucheCadreGaucheTeteCommand { get; set; }
        void ClickNiveauArriereGaucheCadreGaucheTete()
        {
            this.NiveauArriereGaucheCadreEntreeGaucheEnTete = !this.NiveauArriereGaucheCadreEntreeGaucheEnTete;
        }
        /// <summary>
        /// Toggles the ArriereDroite corner, Droite side, EnTete flag.
        /// </summary>
        public ICommand ClickNiveauArriereDroiteCadreDroiteTeteCommand { get; set; }
        void ClickNiveauArriereDroiteCadreDroiteTete()
        {
            this.NiveauArriereDroiteCadreEntreeDroiteEnTete = !this.NiveauArriereDroiteCadreEntreeDroiteEnTete;
        }
        /// <summary>
        /// Toggles the AvantGauche corner, Gauche side, EnTete flag.
        /// </summary>
        public ICommand ClickNiveauAvantGaucheCadreGaucheTeteCommand { get; set; }
        void ClickNiveauAvantGaucheCadreGaucheTete()
        {
            this.NiveauAvantGaucheCadreEntreeGaucheEnTete = !this.NiveauAvantGaucheCadreEntreeGaucheEnTete;
        }
        /// <summary>
        /// Toggles the AvantDroite corner, Droite side, EnTete flag.
        /// </summary>
        public ICommand ClickNiveauAvantDroiteCadreDroiteTeteCommand { get; set; }
        void ClickNiveauAvantDroiteCadreDroiteTete()
        {
            this.NiveauAvantDroiteCadreEntreeDroiteEnTete = !this.NiveauAvantDroiteCadreEntreeDroiteEnTete;
        }
        /// <summary>
        /// Toggles the AvantGauche corner, Avant side, EnTete flag.
        /// </summary>
        public ICommand ClickNiveauAvantGaucheCadreAvantTeteCommand { get; set; }
        void ClickNiveauAvantGaucheCadreAvantTete()
        {
            this.NiveauAvantGaucheCadreEntreeAvantEnTete = !this.NiveauAvantGaucheCadreEntreeAvantEnTete;
        }
        /// <summary>
        /// Toggles the AvantDroite corner, Avant side, EnTete flag.
        /// </summary>
        public ICommand ClickNiveauAvantDroiteCadreAvantTeteCommand { get; set; }
        void ClickNiveauAvantDroiteCadreAvantTete()
        {
            this.NiveauAvantDroiteCadreEntreeAvantEnTete = !this.NiveauAvantDroiteCadreEntreeAvantEnTete;
        }


        /// <summary>
        /// Bound to the handler that switches the left width between two values.
        /// </summary>
        public ICommand ClickLargeurGaucheCommand { get; }
        /// <summary>
        /// Any value above 1 becomes 1, and anything else becomes 1.5. So 1.5 goes to 1, 1 goes to
        /// 1.5, 0.8 goes to 1.5 and 2 goes to 1; repeated clicks then alternate between 1 and 1.5.
        /// Both branches go through the property setter, so each click also runs the default-frame
        /// step.
        /// </summary>
        void ClickLargeurGauche()
        {
            // The comparison is strict, so exactly 1 takes the second branch and becomes 1.5.
            if (this.LargeurGauche > 1)
            {
                this.LargeurGauche = 1;
                // Without this return, the assignment below would run as well and the value could
                // never go down to 1.
                return;
            }
            // Reached for values of 1 or less, including zero and negative values.
            this.LargeurGauche = 1.5;
        }
        /// <summary>
        /// Same switch as ClickLargeurGauche, applied to LargeurDroite: above 1 becomes 1,
        /// otherwise 1.5.
        /// </summary>
        public ICommand ClickLargeurDroiteCommand { get; }
        void ClickLargeurDroite()
        {
            if (this.LargeurDroite > 1)
            {
                this.LargeurDroite = 1;
                return;
            }

            this.LargeurDroite= 1.5;
        }
        /// <summary>
        /// Same switch as ClickLargeurGauche, applied to HauteurHaut: above 1 becomes 1, otherwise
        /// 1.5.
        /// </summary>
        public ICommand ClickHauteurHautCommand { get; }
        void ClickHauteurHaut()
        {
            if (this.HauteurHaut > 1)
            {
                this.HauteurHaut = 1;
                return;
            }

            this.HauteurHaut = 1.5;
        }
        /// <summary>
        /// Same switch as ClickLargeurGauche, applied to HauteurBas. Each click sets the value once
        /// through the setter, so the default-frame step runs once per click.
        /// </summary>
        public ICommand ClickHauteurBasCommand { get; }
        void ClickHauteurBas()
        {
            if (this.HauteurBas > 1)
            {
                this.HauteurBas = 1;
                return;
            }

            this.HauteurBas = 1.5;
        }

    }


}
