/*
 * Drives a WPF page that picks the Tete and Pied vérins of the Tourechaf in an
 * IConfigurationTourechafIsolee model and shows their allowed ranges as French sentences. The
 * model is the single shared state: every setter writes model.Tourechaf first, then majFourchettes
 * reads the model back, so the messages follow the model rather than the local fields. The
 * constructor runs initVerin before initDessin. initDessin builds one Pied/Tete pair of child view
 * models for the 4P, 6P or 9P structure and wraps them in the controls exposed as
 * CurrentPageToecPied and CurrentPageToecTete. The maj... helpers copy values and flags from the
 * model into every per-position child view model.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Windows.Controls;
using System.Windows.Input;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using Noemi.Metier.Interfaces.TourechafIsolee;
using ALRERIA.Views.TourechafIsolee;

namespace ALRERIA.ViewModels.TourechafIsolee
{
    /// <summary>
    /// Derives from ObservableObject so that SetProperty, OnPropertyChanging and OnPropertyChanged
    /// raise the INotifyPropertyChanging and INotifyPropertyChanged events that WPF bindings listen
    /// to.
    /// </summary>
    public class PageReglageFourcheViewModel : ObservableObject
    {
        /// <summary>
        /// Shared configuration read by every range calculation and written by every setter. The
        /// constructor assigns it first because initVerin and the altitude setters dereference it
        /// immediately.
        /// </summary>
        public IConfigurationTourechafIsolee model;

        /// <summary>
        /// Pied child view model for a 4P structure. initDessin creates it only when
        /// model.Tourechaf is an ITourechaf4P, so for other structures it stays null and the null
        /// checks below skip it.
        /// </summary>
        public UC_ReglageVerin4PViewModel uc_ReglageVerin4PViewModelPied;
        /// <summary>
        /// Tete counterpart of the 4P Pied view model. It is created in the same branch of
        /// initDessin, so it is null exactly when its Pied partner is.
        /// </summary>
        public UC_ReglageVerin4PViewModel uc_ReglageVerin4PViewModelTete;

        /// <summary>
        /// Pied child view model for a 6P structure. It is non-null only after initDessin has run
        /// on an ITourechaf6P.
        /// </summary>
        public UC_ReglageVerin6PViewModel uc_ReglageVerin6PViewModelPied;
        /// <summary>
        /// Tete counterpart for 6P. It is created alongside the 6P Pied view model.
        /// </summary>
        public UC_ReglageVerin6PViewModel uc_ReglageVerin6PViewModelTete;

        /// <summary>
        /// Pied child view model for a 9P structure. It is non-null only after initDessin has run
        /// on an ITourechaf9P.
        /// </summary>
        public UC_ReglageVerin9PViewModel uc_ReglageVerin9PViewModelPied;
        /// <summary>
        /// Tete counterpart for 9P. It is created alongside the 9P Pied view model.
        /// </summary>
        public UC_ReglageVerin9PViewModel uc_ReglageVerin9PViewModelTete;
        /// <summary>
        /// Control shown for the Pied side. initDessin and majDessin replace it with a new
        /// UC_ReglageVerin*Pied that wraps the matching Pied child view model.
        /// </summary>
        private UserControl currentPageToecPied;

        /// <summary>
        /// Control shown for the Tete side, built the same way from the Tete child view model.
        /// </summary>
        private UserControl currentPageToecTete;
        /// <summary>
        /// Message giving the implantation altitude range. It is empty whenever model.Tourechaf has
        /// no Pied vérin.
        /// </summary>
        private string fourchetteAltitudeImplantation;
         /// <summary>
         /// Message giving the Pied offset range. It is rebuilt by majDecalageVerinPied and empty
         /// without a Pied vérin.
         /// </summary>
         public string fourchetteDecalageVerinPied;
         /// <summary>
         /// Message giving the fond de fourche height range. It depends on the Tete vérin and
         /// NiveauFondDeFourcheGeneral.
         /// </summary>
         public string fourchetteHauteurFondDeFourche;
         /// <summary>
         /// Message giving the fond de fourche offset range. It depends only on the Tete vérin.
         /// </summary>
         public string fourchetteDecalageFondDeFourche;

        /// <summary>
        /// Local copy returned by the VerinTeteSelectionne getter. The setter also writes
        /// model.Tourechaf.VerinTeteSelectionne, and that model copy is the one the range
        /// calculations read.
        /// </summary>
        private IVerin verinTeteSelectionne;
        /// <summary>
        /// Local copy of the Pied vérin. The ranges read model.Tourechaf.VerinPiedSelectionne
        /// instead.
        /// </summary>
        private IVerin verinPiedSelectionne;
        /// <summary>
        /// Stored and notified only here. The child view models get their altimetry flag from
        /// model.IsAltimetrie at creation and from majAltimetrie, not from this field.
        /// </summary>
        private bool isAltimetrie;
        private bool isDecalage;
        /// <summary>
        /// Backing value for AltitudeFondDeFourche. The setter mirrors it into
        /// model.Tourechaf.NiveauFondDeFourcheGeneral.
        /// </summary>
        private double altitudeFondDeFourche;
        /// <summary>
        /// Backing value for AltitudeImplantation. The setter mirrors it into
        /// model.Tourechaf.NiveauImplantation.
        /// </summary>
        private double altitudeImplantation;

        /// <summary>
        /// SetProperty raises notifications only when the reference changes. majDessin always
        /// assigns a new control instance, so the view is always told to rebind.
        /// </summary>
        public UserControl CurrentPageToecPied
        {
            get => currentPageToecPied;
            set => SetProperty(ref currentPageToecPied, value);
        }

        /// <summary>
        /// Same SetProperty behaviour as the Pied control.
        /// </summary>
        public UserControl CurrentPageToecTete
        {
            get => currentPageToecTete;
            set => SetProperty(ref currentPageToecTete, value);
        }

        /// <summary>
        /// Unlike the control properties, this setter notifies on every assignment, even with
        /// identical text. Each majFourchettes call therefore refreshes the bound text.
        /// </summary>
        public string FourchetteAltitudeImplantation
        {
            get => fourchetteAltitudeImplantation;
            set
            {
                OnPropertyChanging(nameof(FourchetteAltitudeImplantation));
                fourchetteAltitudeImplantation = value;
                OnPropertyChanged(nameof(FourchetteAltitudeImplantation));
            }
        }

        /// <summary>
        /// Notifies unconditionally, like the other range messages.
        /// </summary>
        public string FourchetteDecalageVerinPied
        {
            get => fourchetteDecalageVerinPied;
            set
            {
                OnPropertyChanging(nameof(FourchetteDecalageVerinPied));
                fourchetteDecalageVerinPied = value;
                OnPropertyChanged(nameof(FourchetteDecalageVerinPied));
            }
        }

        /// <summary>
        /// Notifies unconditionally. Its value is written only by
        /// majFourchetteHauteurFondDeFourche.
        /// </summary>
        public string FourchetteHauteurFondDeFourche
        {
            get => fourchetteHauteurFondDeFourche;
            set
            {
                OnPropertyChanging(nameof(FourchetteHauteurFondDeFourche));
                fourchetteHauteurFondDeFourche = value;
                OnPropertyChanged(nameof(FourchetteHauteurFondDeFourche));
            }
        }

        /// <summary>
        /// Notifies unconditionally. Its value is written only by
        /// majFourchetteDecalageFondDeFourche.
        /// </summary>
        public string FourchetteDecalageFondDeFourche
        {
            get => fourchetteDecalageFondDeFourche;
            set
            {
                OnPropertyChanging(nameof(FourchetteDecalageFondDeFourche));
                fourchetteDecalageFondDeFourche = value;
                OnPropertyChanged(nameof(FourchetteDecalageFondDeFourche));
            }
        }

        /// <summary>
        /// Rebuilds all four messages from the model, the Pied pair first and then the Tete pair.
        /// The implantation range needs NiveauImplantation and the Pied vérin, while the height
        /// range needs NiveauFondDeFourcheGeneral and the Tete vérin, so any change of vérin or
        /// level goes through here.
        /// </summary>
        public void majFourchettes()
        {
            majFourchetteAltitudeImplantation();
            majDecalageVerinPied();
            majFourchetteHauteurFondDeFourche();
            majFourchetteDecalageFondDeFourche();
        }

        /// <summary>
        /// The lower bound subtracts the Pied vérin's reserve above its longueur (max - longueur)
        /// from NiveauImplantation; the upper bound adds the reserve below it (longueur - min).
        /// Example: level 10.0, min 0.2, longueur 0.4, max 0.6 gives 9.8 and 10.2.
        /// </summary>
        public void majFourchetteAltitudeImplantation()
        {
            // Without a Pied vérin no bound exists, so the message is cleared to an empty string
            // instead of computed.
            if (model.Tourechaf.VerinPiedSelectionne != null)
            {
                // Rounded to three decimals, the millimetre for values in metres as the message
                // states. Math.Round with a digit count uses round-half-to-even at midpoints.
                var altMini = Math.Round(
                    model.Tourechaf.NiveauImplantation 
                    - (model.Tourechaf.VerinPiedSelectionne.max - model.Tourechaf.VerinPiedSelectionne.longueur), 
                    3);
                
                // Upper bound. Its interval width is max - min of the vérin, e.g. 0.6 - 0.2 = 0.4
                // between 9.8 and 10.2.
                var altMaxi = Math.Round(
                    model.Tourechaf.NiveauImplantation 
                    + (model.Tourechaf.VerinPiedSelectionne.longueur 
                        - model.Tourechaf.VerinPiedSelectionne.min), 
                    3);
                // String concatenation formats the doubles with the current culture, so a French
                // culture prints 9,8 rather than 9.8. The second Math.Round finds values already
                // at three decimals.
                FourchetteAltitudeImplantation 
                    = "L'altitude d'implantation doit être comprise entre " + Math.Round(altMini, 3) + " m" 
                    + " et " + Math.Round(altMaxi, 3) + " m" ;
            }
            else
            {
                FourchetteAltitudeImplantation = "" ;
            }
        }

        /// <summary>
        /// The Pied offset range does not involve NiveauImplantation: it runs from -(max -
        /// longueur) to longueur - min. With min 0.2, longueur 0.4, max 0.6 it reads -0.2 to 0.2. A
        /// longueur equal to max gives a lower bound of zero.
        /// </summary>
        public void majDecalageVerinPied()
        {
            if (model.Tourechaf.VerinPiedSelectionne != null)
            {
                // Multiplying by -1f promotes the float to double, so this is just the negated
                // double difference before rounding.
                var minDecalage 
                    = Math.Round((model.Tourechaf.VerinPiedSelectionne.max 
                                 - model.Tourechaf.VerinPiedSelectionne.longueur) * -1f, 3);
                // The upper offset equals the distance the vérin can shorten from its longueur
                // down to min.
                var maxDecalage 
                    = Math.Round(model.Tourechaf.VerinPiedSelectionne.longueur 
                                 - model.Tourechaf.VerinPiedSelectionne.min, 3);
                // The bounds are formatted like the implantation message, with the current culture
                // and a " m" suffix.
                FourchetteDecalageVerinPied 
                    = "Le décalage des vérins de pied doit être compris entre " + Math.Round(minDecalage, 3) + " m" 
                    + " et " + Math.Round(maxDecalage, 3) + " m" ;
            }
            else
            {
                FourchetteDecalageVerinPied = "" ;
            }
        }

        /// <summary>
        /// Mirrors the Pied range with the reserves swapped. The lower bound is
        /// NiveauFondDeFourcheGeneral - (longueur - min) and the upper is + (max - longueur).
        /// Example: level 12.0, min 0.3, longueur 0.5, max 0.8 gives 11.8 to 12.3.
        /// </summary>
        public void majFourchetteHauteurFondDeFourche()
        {
            // Empty message when no Tete vérin is selected in the model.
            if (model.Tourechaf.VerinTeteSelectionne != null)
            {
                // The lower bound uses the reserve below longueur, which is the opposite of the
                // Pied implantation lower bound.
                var altMini 
                    = Math.Round(model.Tourechaf.NiveauFondDeFourcheGeneral 
                                     - (model.Tourechaf.VerinTeteSelectionne.longueur 
                                        - model.Tourechaf.VerinTeteSelectionne.min), 
                        3);
                // The upper bound uses the reserve above longueur. With the example values it
                // gives 12.0 + 0.3 = 12.3.
                var altMaxi 
                    = Math.Round(model.Tourechaf.NiveauFondDeFourcheGeneral 
                                 + (model.Tourechaf.VerinTeteSelectionne.max 
                                    - model.Tourechaf.VerinTeteSelectionne.longueur), 
                        3);
                
                // The text is built from the rounded bounds and formatted with the current
                // culture.
                FourchetteHauteurFondDeFourche 
                    = "La hauteur de fond de fourche doit être comprise entre " + Math.Round(altMini, 3) + " m" 
                    + " et " + Math.Round(altMaxi, 3) + " m" ;
            }
            else
            {
                FourchetteHauteurFondDeFourche = "" ;
            }
        }

        /// <summary>
        /// Offset range for the fond de fourche: -(longueur - min) to max - longueur. These are the
        /// same Tete reserves as the height range, without the general level. With min 0.3,
        /// longueur 0.5, max 0.8 it reads -0.2 to 0.3.
        /// </summary>
        public void majFourchetteDecalageFondDeFourche()
        {
            if (model.Tourechaf.VerinTeteSelectionne != null)
            {
                // Negated reserve below longueur. The float -1f promotes to double.
                var minDecalage 
                    = Math.Round((model.Tourechaf.VerinTeteSelectionne.longueur 
                                  - model.Tourechaf.VerinTeteSelectionne.min) * -1f, 3);
                // Reserve above longueur, which is the largest positive offset.
                var maxDecalage
                    = Math.Round(model.Tourechaf.VerinTeteSelectionne.max 
                                 - model.Tourechaf.VerinTeteSelectionne.longueur, 3);
                // The message is assigned through the property, so the bound text refreshes even
                // if unchanged.
                FourchetteDecalageFondDeFourche 
                    = "Le décalage de fond de fourche doit être compris entre " + Math.Round(minDecalage, 3) + " m" 
                    + " et " + Math.Round(maxDecalage, 3) + " m" ;
            }
            else
            {
                FourchetteDecalageFondDeFourche = "" ;
            }
        }

        /// <summary>
        /// Selecting a Tete vérin stores it locally and in the model and lets the model recompute
        /// through majHauteurVerin(false) and majHauteur(false). It then forwards the vérin to the
        /// Tete child view models and rebuilds all four messages.
        /// </summary>
        public IVerin VerinTeteSelectionne
        {
            get { return verinTeteSelectionne; }
            set
            {
                // Raised before any state changes, so listeners of PropertyChanging still see the
                // previous vérin everywhere.
                OnPropertyChanging(nameof(VerinTeteSelectionne));
                verinTeteSelectionne = value;
                // The model must hold the new vérin before majFourchettes runs, because the range
                // methods read model.Tourechaf.VerinTeteSelectionne, not the local field.
                model.Tourechaf.VerinTeteSelectionne = value;
                model.majHauteurVerin(false);
                model.majHauteur(false);
                // During construction initVerin runs before initDessin, so the child view models
                // are still null and this call has no effect then.
                majTypeVerinTete();
                majFourchettes();
                // Raised last, after the model, the child view models and the messages are
                // updated, so anything reacting to it sees consistent state.
                OnPropertyChanged(nameof(VerinTeteSelectionne));
            }
        }

        /// <summary>
        /// Same sequence as VerinTeteSelectionne for the Pied side. majFourchettes still rebuilds
        /// the Tete messages too, which stay unchanged.
        /// </summary>
        public IVerin VerinPiedSelectionne
        {
            get { return verinPiedSelectionne; }
            set
            {
                // Notifies before the local field, the model and the messages change.
                OnPropertyChanging(nameof(VerinPiedSelectionne));
                verinPiedSelectionne = value;
                // This must precede majFourchettes, whose Pied ranges read the model copy.
                model.Tourechaf.VerinPiedSelectionne = value;
                model.majHauteurVerin(false);
                model.majHauteur(false);
                // Pushes the new vérin to whichever Pied child view model exists.
                majTypeVerinPied();
                majFourchettes();
                OnPropertyChanged(nameof(VerinPiedSelectionne));
            }
        }

        /// <summary>
        /// Plain notifying flag. Setting it neither calls majAltimetrie nor writes the model.
        /// </summary>
        public bool IsAltimetrie
        {
            get { return isAltimetrie; }
            set
            {
                OnPropertyChanging(nameof(IsAltimetrie));
                isAltimetrie = value;
                OnPropertyChanged(nameof(IsAltimetrie));
            }
        }

        /// <summary>
        /// Plain notifying flag, with no effect on the model or the child view models.
        /// </summary>
        public bool IsDecalage
        {
            get { return isDecalage; }
            set
            {
                OnPropertyChanging(nameof(IsDecalage));
                isDecalage = value;
                OnPropertyChanged(nameof(IsDecalage));
            }
        }

        /// <summary>
        /// Each Pied view model is null-checked. initDessin creates only the pair matching the
        /// structure type, and this method also runs from the setter before initDessin during
        /// construction.
        /// </summary>
        public void majTypeVerinPied()
        {
            if (uc_ReglageVerin4PViewModelPied != null)
            {
                uc_ReglageVerin4PViewModelPied.majTypeVerinPied(VerinPiedSelectionne);
            }

            if (uc_ReglageVerin6PViewModelPied != null)
            {
                uc_ReglageVerin6PViewModelPied.majTypeVerinPied(VerinPiedSelectionne);
            }

            if (uc_ReglageVerin9PViewModelPied != null)
            {
                uc_ReglageVerin9PViewModelPied.majTypeVerinPied(VerinPiedSelectionne);
            }
        }

        /// <summary>
        /// Tete counterpart of majTypeVerinPied, with the same null checks for the same reasons.
        /// </summary>
        public void majTypeVerinTete()
        {
            if (uc_ReglageVerin4PViewModelTete != null)
            {
                uc_ReglageVerin4PViewModelTete.majTypeVerinTete(VerinTeteSelectionne);
            }

            if (uc_ReglageVerin6PViewModelTete != null)
            {
                uc_ReglageVerin6PViewModelTete.majTypeVerinTete(VerinTeteSelectionne);
            }

            if (uc_ReglageVerin9PViewModelTete != null)
            {
                uc_ReglageVerin9PViewModelTete.majTypeVerinTete(VerinTeteSelectionne);
            }
        }

        /// <summary>
        /// Returns the model's own list, so the bound source and model.BibVerinPied are the same
        /// object.
        /// </summary>
        public List<IVerin> BibVerinPied => model.BibVerinPied;

        /// <summary>
        /// Each read builds a new ObservableCollection copied from the model's Tete library.
        /// initVerin indexes such a copy, and adding to it does not change model.BibVerinTete.
        /// </summary>
        public ObservableCollection<IVerin> BibVerinTete => new ObservableCollection<IVerin>(model.BibVerinTete);
        /// <summary>
        /// Read-only passthrough of the model's structure type. No change notification is ever
        /// raised for it.
        /// </summary>
        public TypeStructure TypeSelectionnee => model.Tourechaf.TypeStructureSelectionnee;

        /// <summary>
        /// The setter writes the model before majFourchettes, so the height range follows the new
        /// level. Both bounds shift by the same amount: moving 12.0 to 12.5 turns 11.8–12.3 into
        /// 12.3–12.8.
        /// </summary>
        public double AltitudeFondDeFourche
        {
            get => altitudeFondDeFourche;
            set
            {
                OnPropertyChanging(nameof(AltitudeFondDeFourche));
                altitudeFondDeFourche = value;
                // The model field is what majFourchetteHauteurFondDeFourche reads, so this line
                // must come before the range rebuild.
                model.Tourechaf.NiveauFondDeFourcheGeneral = value;
                majFourchettes();
                OnPropertyChanged(nameof(AltitudeFondDeFourche));
            }
        }
        /// <summary>
        /// There is no backing field: reads and writes go straight to
        /// model.Tourechaf.DernierPlancher, and no message is recalculated.
        /// </summary>
        public double DernierPlancher
        {
            get => model.Tourechaf.DernierPlancher;
            set
            {
                OnPropertyChanging(nameof(DernierPlancher));
                model.Tourechaf.DernierPlancher = value;
                OnPropertyChanged(nameof(DernierPlancher));
            }
        }

        /// <summary>
        /// Same pattern for the implantation level: the model is written first, then the messages
        /// are rebuilt, then notification is raised.
        /// </summary>
        public double AltitudeImplantation
        {
            get => altitudeImplantation;
            set
            {
                OnPropertyChanging(nameof(AltitudeImplantation));
                altitudeImplantation = value;
                // majFourchetteAltitudeImplantation reads this model value, not the backing field.
                model.Tourechaf.NiveauImplantation = value;
                majFourchettes();
                OnPropertyChanged(nameof(AltitudeImplantation));
            }
        }


        /// <summary>
        /// The order of steps matters. model is stored before anything reads it. initVerin sets the
        /// default vérins through their setters. The altitudes are copied, and only then does
        /// initDessin build the child view models and controls from the updated model.
        /// </summary>
        public PageReglageFourcheViewModel(IConfigurationTourechafIsolee model)
        {
            this.model = model;
            // The setters run here fill the model vérins and the range messages. The child view
            // models do not exist yet, so only null checks are hit.
            initVerin();

            // Wraps SelectionneVerinTete in a RelayCommand that the view can bind to.
            SelectionneVerinTeteCommand = new RelayCommand(SelectionneVerinTete);

            // Assigning the model's own values through the setters copies them into the backing
            // fields and writes the same values back. Each assignment also rebuilds the messages.
            AltitudeImplantation = model.Tourechaf.NiveauImplantation;
            // After this line both general levels match the model, so the messages built by this
            // call reflect the final defaults.
            AltitudeFondDeFourche = model.Tourechaf.NiveauFondDeFourcheGeneral;
            // Each child view model receives model.IsAltimetrie and model.IsDecalage at creation.
            initDessin();
            // Final recomputation by the model after the vérins and levels above are in place.
            model.majHauteur(false);
        }

        /// <summary>
        /// Sets the isAltimetrie field on every per-position child view model of both sides: 4, 6
        /// or 9 positions each, depending on the structure. The view models are dereferenced
        /// without null checks, so this may only be called after initDessin.
        /// </summary>
        public void majAltimetrie(bool isAltimetrie)
        {
            // The branches are checked in the order 4P, 6P, 9P and only one runs. A Tourechaf of
            // none of these types leaves everything unchanged.
            if (model.Tourechaf is ITourechaf4P tourechaf4P)
            {
                // Pied side, four corner positions.
                uc_ReglageVerin4PViewModelPied.ReglageVerinsBasGaucheViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin4PViewModelPied.ReglageVerinsBasDroiteViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin4PViewModelPied.ReglageVerinsHautGaucheViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin4PViewModelPied.ReglageVerinsHautDroiteViewModel.isAltimetrie = isAltimetrie;

                // The Tete side gets the same flag so both drawings agree.
                uc_ReglageVerin4PViewModelTete.ReglageVerinsBasGaucheViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin4PViewModelTete.ReglageVerinsBasDroiteViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin4PViewModelTete.ReglageVerinsHautGaucheViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin4PViewModelTete.ReglageVerinsHautDroiteViewModel.isAltimetrie = isAltimetrie;
            }
            else if (model.Tourechaf is ITourechaf6P tourechaf6P)
            {
                // Pied side, 6P: bottom and top rows of three positions each.
                uc_ReglageVerin6PViewModelPied.ReglageVerinsBasGaucheViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsBasMilieuViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsBasDroiteViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsHautGaucheViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsHautMilieuViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsHautDroiteViewModel.isAltimetrie = isAltimetrie;

                uc_ReglageVerin6PViewModelTete.ReglageVerinsBasGaucheViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsBasMilieuViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsBasDroiteViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsHautGaucheViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsHautMilieuViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsHautDroiteViewModel.isAltimetrie = isAltimetrie;
            }
            else if (model.Tourechaf is ITourechaf9P tourechaf9P)
            {
                // Pied side, 9P: a 3×3 grid written row by row, Bas, Milieu, Haut.
                uc_ReglageVerin9PViewModelPied.ReglageVerinsBasGaucheViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsBasMilieuViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsBasDroiteViewModel.isAltimetrie = isAltimetrie;

                uc_ReglageVerin9PViewModelPied.ReglageVerinsMilieuGaucheViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsMilieuMilieuViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsMilieuDroiteViewModel.isAltimetrie = isAltimetrie;

                uc_ReglageVerin9PViewModelPied.ReglageVerinsHautGaucheViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsHautMilieuViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsHautDroiteViewModel.isAltimetrie = isAltimetrie;


                // The Tete side gets the same nine positions.
                uc_ReglageVerin9PViewModelTete.ReglageVerinsBasGaucheViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsBasMilieuViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsBasDroiteViewModel.isAltimetrie = isAltimetrie;

                uc_ReglageVerin9PViewModelTete.ReglageVerinsMilieuGaucheViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsMilieuMilieuViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsMilieuDroiteViewModel.isAltimetrie = isAltimetrie;

                uc_ReglageVerin9PViewModelTete.ReglageVerinsHautGaucheViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsHautMilieuViewModel.isAltimetrie = isAltimetrie;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsHautDroiteViewModel.isAltimetrie = isAltimetrie;
            }
        }

        /// <summary>
        /// Copies the general implantation level and each position's AltitudePied from the model
        /// into the Pied and Tete child view models. Only the Pied view model is null-checked;
        /// initDessin creates both sides of a type together, so that one check covers the Tete side
        /// too.
        /// </summary>
        private void majAltitudeImplantation()
        {
            // Each block needs both the view model for its structure type and a matching model
            // type. The pattern variable gives typed access to the per-position ReglageVerins.
            if (uc_ReglageVerin4PViewModelPied != null && model.Tourechaf is ITourechaf4P tourechaf4P)
            {
                // Every position receives the same general level, taken from this page's
                // AltitudeImplantation.
                uc_ReglageVerin4PViewModelPied.ReglageVerinsBasGaucheViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin4PViewModelPied.ReglageVerinsBasDroiteViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin4PViewModelPied.ReglageVerinsHautGaucheViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin4PViewModelPied.ReglageVerinsHautDroiteViewModel.AltitudePiedGeneral = AltitudeImplantation;
                // The per-position values come from the model's ReglageVerins, not from this page.
                uc_ReglageVerin4PViewModelPied.ReglageVerinsBasGaucheViewModel.AltitudePied = tourechaf4P.ReglageVerinsBasGauche.AltitudePied;
                uc_ReglageVerin4PViewModelPied.ReglageVerinsBasDroiteViewModel.AltitudePied = tourechaf4P.ReglageVerinsBasDroite.AltitudePied;
                uc_ReglageVerin4PViewModelPied.ReglageVerinsHautGaucheViewModel.AltitudePied = tourechaf4P.ReglageVerinsHautGauche.AltitudePied;
                uc_ReglageVerin4PViewModelPied.ReglageVerinsHautDroiteViewModel.AltitudePied = tourechaf4P.ReglageVerinsHautDroite.AltitudePied;
                // The Tete view models receive the same Pied values, so both sides show the same
                // positions.
                uc_ReglageVerin4PViewModelTete.ReglageVerinsBasGaucheViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin4PViewModelTete.ReglageVerinsBasDroiteViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin4PViewModelTete.ReglageVerinsHautGaucheViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin4PViewModelTete.ReglageVerinsHautDroiteViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin4PViewModelTete.ReglageVerinsBasGaucheViewModel.AltitudePied = tourechaf4P.ReglageVerinsBasGauche.AltitudePied;
                uc_ReglageVerin4PViewModelTete.ReglageVerinsBasDroiteViewModel.AltitudePied = tourechaf4P.ReglageVerinsBasDroite.AltitudePied;
                uc_ReglageVerin4PViewModelTete.ReglageVerinsHautGaucheViewModel.AltitudePied = tourechaf4P.ReglageVerinsHautGauche.AltitudePied;
                uc_ReglageVerin4PViewModelTete.ReglageVerinsHautDroiteViewModel.AltitudePied = tourechaf4P.ReglageVerinsHautDroite.AltitudePied;
            }

            // The 6P block is independent of the 4P one. Only one type test can pass for a given
            // Tourechaf.
            if (uc_ReglageVerin6PViewModelPied != null && model.Tourechaf is ITourechaf6P tourechaf6P)
            {
                // The general level is written to all six positions before their individual
                // values.
                uc_ReglageVerin6PViewModelPied.ReglageVerinsBasGaucheViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsBasMilieuViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsBasDroiteViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsHautGaucheViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsHautMilieuViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsHautDroiteViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsBasGaucheViewModel.AltitudePied = tourechaf6P.ReglageVerinsBasGauche.AltitudePied;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsBasMilieuViewModel.AltitudePied = tourechaf6P.ReglageVerinsBasMilieu.AltitudePied;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsBasDroiteViewModel.AltitudePied = tourechaf6P.ReglageVerinsBasDroite.AltitudePied;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsHautGaucheViewModel.AltitudePied = tourechaf6P.ReglageVerinsHautGauche.AltitudePied;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsHautMilieuViewModel.AltitudePied = tourechaf6P.ReglageVerinsHautMilieu.AltitudePied;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsHautDroiteViewModel.AltitudePied = tourechaf6P.ReglageVerinsHautDroite.AltitudePied;

                uc_ReglageVerin6PViewModelTete.ReglageVerinsBasGaucheViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsBasMilieuViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsBasDroiteViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsHautGaucheViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsHautMilieuViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsHautDroiteViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsBasGaucheViewModel.AltitudePied = tourechaf6P.ReglageVerinsBasGauche.AltitudePied;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsBasMilieuViewModel.AltitudePied = tourechaf6P.ReglageVerinsBasMilieu.AltitudePied;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsBasDroiteViewModel.AltitudePied = tourechaf6P.ReglageVerinsBasDroite.AltitudePied;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsHautGaucheViewModel.AltitudePied = tourechaf6P.ReglageVerinsHautGauche.AltitudePied;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsHautMilieuViewModel.AltitudePied = tourechaf6P.ReglageVerinsHautMilieu.AltitudePied;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsHautDroiteViewModel.AltitudePied = tourechaf6P.ReglageVerinsHautDroite.AltitudePied;
            }

            // The 9P block covers the full grid, nine positions per side.
            if (uc_ReglageVerin9PViewModelPied != null && model.Tourechaf is ITourechaf9P tourechaf9P)
            {
                // The general level is written to all nine Pied positions first.
                uc_ReglageVerin9PViewModelPied.ReglageVerinsBasGaucheViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsBasMilieuViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsBasDroiteViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsMilieuGaucheViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsMilieuMilieuViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsMilieuDroiteViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsHautGaucheViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsHautMilieuViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsHautDroiteViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsBasGaucheViewModel.AltitudePied = tourechaf9P.ReglageVerinsBasGauche.AltitudePied;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsBasMilieuViewModel.AltitudePied = tourechaf9P.ReglageVerinsBasMilieu.AltitudePied;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsBasDroiteViewModel.AltitudePied = tourechaf9P.ReglageVerinsBasDroite.AltitudePied;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsMilieuGaucheViewModel.AltitudePied = tourechaf9P.ReglageVerinsMilieuGauche.AltitudePied;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsMilieuMilieuViewModel.AltitudePied = tourechaf9P.ReglageVerinsMilieuMilieu.AltitudePied;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsMilieuDroiteViewModel.AltitudePied = tourechaf9P.ReglageVerinsMilieuDroite.AltitudePied;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsHautGaucheViewModel.AltitudePied = tourechaf9P.ReglageVerinsHautGauche.AltitudePied;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsHautMilieuViewModel.AltitudePied = tourechaf9P.ReglageVerinsHautMilieu.AltitudePied;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsHautDroiteViewModel.AltitudePied = tourechaf9P.ReglageVerinsHautDroite.AltitudePied;
                


                // The Tete side mirrors the nine Pied assignments from the same model sources.
                uc_ReglageVerin9PViewModelTete.ReglageVerinsBasGaucheViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsBasMilieuViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsBasDroiteViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsMilieuGaucheViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsMilieuMilieuViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsMilieuDroiteViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsHautGaucheViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsHautMilieuViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsHautDroiteViewModel.AltitudePiedGeneral = AltitudeImplantation;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsBasGaucheViewModel.AltitudePied = tourechaf9P.ReglageVerinsBasGauche.AltitudePied;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsBasMilieuViewModel.AltitudePied = tourechaf9P.ReglageVerinsBasMilieu.AltitudePied;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsBasDroiteViewModel.AltitudePied = tourechaf9P.ReglageVerinsBasDroite.AltitudePied;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsMilieuGaucheViewModel.AltitudePied = tourechaf9P.ReglageVerinsMilieuGauche.AltitudePied;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsMilieuMilieuViewModel.AltitudePied = tourechaf9P.ReglageVerinsMilieuMilieu.AltitudePied;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsMilieuDroiteViewModel.AltitudePied = tourechaf9P.ReglageVerinsMilieuDroite.AltitudePied;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsHautGaucheViewModel.AltitudePied = tourechaf9P.ReglageVerinsHautGauche.AltitudePied;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsHautMilieuViewModel.AltitudePied = tourechaf9P.ReglageVerinsHautMilieu.AltitudePied;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsHautDroiteViewModel.AltitudePied = tourechaf9P.ReglageVerinsHautDroite.AltitudePied;
            }
        }

        /// <summary>
        /// Fond de fourche counterpart of majAltitudeImplantation. It copies AltitudeFondDeFourche
        /// as the general value and each position's AltitudeFondDeFourche from the model, with the
        /// same single Pied null check.
        /// </summary>
        private void majAltitudeFondDeFourche()
        {
            if (uc_ReglageVerin4PViewModelPied != null && model.Tourechaf is ITourechaf4P tourechaf4P)
            {
                // The general value comes from this page's property, whose setter keeps it equal
                // to model.Tourechaf.NiveauFondDeFourcheGeneral.
                uc_ReglageVerin4PViewModelPied.ReglageVerinsBasGaucheViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin4PViewModelPied.ReglageVerinsBasDroiteViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin4PViewModelPied.ReglageVerinsHautGaucheViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin4PViewModelPied.ReglageVerinsHautDroiteViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                // The per-position values come straight from the model's ReglageVerins for each
                // corner.
                uc_ReglageVerin4PViewModelPied.ReglageVerinsBasGaucheViewModel.AltitudeFondDeFourche = tourechaf4P.ReglageVerinsBasGauche.AltitudeFondDeFourche;
                uc_ReglageVerin4PViewModelPied.ReglageVerinsBasDroiteViewModel.AltitudeFondDeFourche = tourechaf4P.ReglageVerinsBasDroite.AltitudeFondDeFourche;
                uc_ReglageVerin4PViewModelPied.ReglageVerinsHautGaucheViewModel.AltitudeFondDeFourche = tourechaf4P.ReglageVerinsHautGauche.AltitudeFondDeFourche;
                uc_ReglageVerin4PViewModelPied.ReglageVerinsHautDroiteViewModel.AltitudeFondDeFourche = tourechaf4P.ReglageVerinsHautDroite.AltitudeFondDeFourche;
                // The Tete view models get the identical values from the same model objects.
                uc_ReglageVerin4PViewModelTete.ReglageVerinsBasGaucheViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin4PViewModelTete.ReglageVerinsBasDroiteViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin4PViewModelTete.ReglageVerinsHautGaucheViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin4PViewModelTete.ReglageVerinsHautDroiteViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin4PViewModelTete.ReglageVerinsBasGaucheViewModel.AltitudeFondDeFourche = tourechaf4P.ReglageVerinsBasGauche.AltitudeFondDeFourche;
                uc_ReglageVerin4PViewModelTete.ReglageVerinsBasDroiteViewModel.AltitudeFondDeFourche = tourechaf4P.ReglageVerinsBasDroite.AltitudeFondDeFourche;
                uc_ReglageVerin4PViewModelTete.ReglageVerinsHautGaucheViewModel.AltitudeFondDeFourche = tourechaf4P.ReglageVerinsHautGauche.AltitudeFondDeFourche;
                uc_ReglageVerin4PViewModelTete.ReglageVerinsHautDroiteViewModel.AltitudeFondDeFourche = tourechaf4P.ReglageVerinsHautDroite.AltitudeFondDeFourche;
            }

            // Same 6P guard as in majAltitudeImplantation.
            if (uc_ReglageVerin6PViewModelPied != null && model.Tourechaf is ITourechaf6P tourechaf6P)
            {
                uc_ReglageVerin6PViewModelPied.ReglageVerinsBasGaucheViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsBasMilieuViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsBasDroiteViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsHautGaucheViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsHautMilieuViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsHautDroiteViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsBasGaucheViewModel.AltitudeFondDeFourche = tourechaf6P.ReglageVerinsBasGauche.AltitudeFondDeFourche;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsBasMilieuViewModel.AltitudeFondDeFourche = tourechaf6P.ReglageVerinsBasMilieu.AltitudeFondDeFourche;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsBasDroiteViewModel.AltitudeFondDeFourche = tourechaf6P.ReglageVerinsBasDroite.AltitudeFondDeFourche;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsHautGaucheViewModel.AltitudeFondDeFourche = tourechaf6P.ReglageVerinsHautGauche.AltitudeFondDeFourche;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsHautMilieuViewModel.AltitudeFondDeFourche = tourechaf6P.ReglageVerinsHautMilieu.AltitudeFondDeFourche;
                uc_ReglageVerin6PViewModelPied.ReglageVerinsHautDroiteViewModel.AltitudeFondDeFourche = tourechaf6P.ReglageVerinsHautDroite.AltitudeFondDeFourche;

                uc_ReglageVerin6PViewModelTete.ReglageVerinsBasGaucheViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsBasMilieuViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsBasDroiteViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsHautGaucheViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsHautMilieuViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsHautDroiteViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsBasGaucheViewModel.AltitudeFondDeFourche = tourechaf6P.ReglageVerinsBasGauche.AltitudeFondDeFourche;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsBasMilieuViewModel.AltitudeFondDeFourche = tourechaf6P.ReglageVerinsBasMilieu.AltitudeFondDeFourche;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsBasDroiteViewModel.AltitudeFondDeFourche = tourechaf6P.ReglageVerinsBasDroite.AltitudeFondDeFourche;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsHautGaucheViewModel.AltitudeFondDeFourche = tourechaf6P.ReglageVerinsHautGauche.AltitudeFondDeFourche;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsHautMilieuViewModel.AltitudeFondDeFourche = tourechaf6P.ReglageVerinsHautMilieu.AltitudeFondDeFourche;
                uc_ReglageVerin6PViewModelTete.ReglageVerinsHautDroiteViewModel.AltitudeFondDeFourche = tourechaf6P.ReglageVerinsHautDroite.AltitudeFondDeFourche;
            }

            // Same 9P guard, covering all nine positions on both sides.
            if (uc_ReglageVerin9PViewModelPied != null && model.Tourechaf is ITourechaf9P tourechaf9P)
            {
                uc_ReglageVerin9PViewModelPied.ReglageVerinsBasGaucheViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsBasMilieuViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsBasDroiteViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsMilieuGaucheViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsMilieuMilieuViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsMilieuDroiteViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsHautGaucheViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsHautMilieuViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsHautDroiteViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsBasGaucheViewModel.AltitudeFondDeFourche = tourechaf9P.ReglageVerinsBasGauche.AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsBasMilieuViewModel.AltitudeFondDeFourche = tourechaf9P.ReglageVerinsBasMilieu.AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsBasDroiteViewModel.AltitudeFondDeFourche = tourechaf9P.ReglageVerinsBasDroite.AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsMilieuGaucheViewModel.AltitudeFondDeFourche = tourechaf9P.ReglageVerinsMilieuGauche.AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsMilieuMilieuViewModel.AltitudeFondDeFourche = tourechaf9P.ReglageVerinsMilieuMilieu.AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsMilieuDroiteViewModel.AltitudeFondDeFourche = tourechaf9P.ReglageVerinsMilieuDroite.AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsHautGaucheViewModel.AltitudeFondDeFourche = tourechaf9P.ReglageVerinsHautGauche.AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsHautMilieuViewModel.AltitudeFondDeFourche = tourechaf9P.ReglageVerinsHautMilieu.AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelPied.ReglageVerinsHautDroiteViewModel.AltitudeFondDeFourche = tourechaf9P.ReglageVerinsHautDroite.AltitudeFondDeFourche;

                uc_ReglageVerin9PViewModelTete.ReglageVerinsBasGaucheViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsBasMilieuViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsBasDroiteViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsMilieuGaucheViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsMilieuMilieuViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsMilieuDroiteViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsHautGaucheViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsHautMilieuViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsHautDroiteViewModel.AltitudeFondDeFourcheGeneral = AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsBasGaucheViewModel.AltitudeFondDeFourche = tourechaf9P.ReglageVerinsBasGauche.AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsBasMilieuViewModel.AltitudeFondDeFourche = tourechaf9P.ReglageVerinsBasMilieu.AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsBasDroiteViewModel.AltitudeFondDeFourche = tourechaf9P.ReglageVerinsBasDroite.AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsMilieuGaucheViewModel.AltitudeFondDeFourche = tourechaf9P.ReglageVerinsMilieuGauche.AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsMilieuMilieuViewModel.AltitudeFondDeFourche = tourechaf9P.ReglageVerinsMilieuMilieu.AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsMilieuDroiteViewModel.AltitudeFondDeFourche = tourechaf9P.ReglageVerinsMilieuDroite.AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsHautGaucheViewModel.AltitudeFondDeFourche = tourechaf9P.ReglageVerinsHautGauche.AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsHautMilieuViewModel.AltitudeFondDeFourche = tourechaf9P.ReglageVerinsHautMilieu.AltitudeFondDeFourche;
                uc_ReglageVerin9PViewModelTete.ReglageVerinsHautDroiteViewModel.AltitudeFondDeFourche = tourechaf9P.ReglageVerinsHautDroite.AltitudeFondDeFourche;
            }
        }

        /// <summary>
        /// Index 2 requires the Tete library to hold at least three vérins, and index 0 requires at
        /// least one Pied vérin. Otherwise the indexer throws ArgumentOutOfRangeException and
        /// construction fails.
        /// </summary>
        private void initVerin()
        {
            // The Tete vérin is set first. Its setter already rebuilds every message, the Pied
            // ones still from whatever vérin the model held.
            VerinTeteSelectionne = BibVerinTete[2];
            // The Pied vérin is set second, so the messages are rebuilt with both defaults in
            // place.
            VerinPiedSelectionne = BibVerinPied[0];
            // Both setters called majHauteurVerin(false). This final call passes true once both
            // vérins are set.
            model.majHauteurVerin(true);
        }

        /// <summary>
        /// Creates the Pied and Tete child view models for the structure type and then wraps them
        /// in the matching controls. Each view model receives the typed Tourechaf, this page as
        /// parent, the model's altimetry and decalage flags, and true for Pied or false for Tete.
        /// Calling it again replaces that pair with new instances.
        /// </summary>
        public void initDessin()
        {
            if (model.Tourechaf is ITourechaf4P)
            {
                // The final argument true marks the Pied instance.
                uc_ReglageVerin4PViewModelPied =
                    new UC_ReglageVerin4PViewModel(model.Tourechaf as ITourechaf4P, this, model.IsAltimetrie,
                        model.IsDecalage, true);
                // The final argument false marks the Tete instance, built on the same Tourechaf.
                uc_ReglageVerin4PViewModelTete =
                    new UC_ReglageVerin4PViewModel(model.Tourechaf as ITourechaf4P, this, model.IsAltimetrie,
                        model.IsDecalage, false);
            }
            else if (model.Tourechaf is ITourechaf6P)
            {
                uc_ReglageVerin6PViewModelPied =
                    new UC_ReglageVerin6PViewModel(model.Tourechaf as ITourechaf6P, this, model.IsAltimetrie,
                        model.IsDecalage, true);
                uc_ReglageVerin6PViewModelTete =
                    new UC_ReglageVerin6PViewModel(model.Tourechaf as ITourechaf6P, this, model.IsAltimetrie,
                        model.IsDecalage, false);
            }
            else if (model.Tourechaf is ITourechaf9P)
            {
                uc_ReglageVerin9PViewModelPied =
                    new UC_ReglageVerin9PViewModel(model.Tourechaf as ITourechaf9P, this, model.IsAltimetrie,
                        model.IsDecalage, true);
                uc_ReglageVerin9PViewModelTete =
                    new UC_ReglageVerin9PViewModel(model.Tourechaf as ITourechaf9P, this, model.IsAltimetrie,
                        model.IsDecalage, false);
            }

            // This runs after the view models above are assigned, so each control receives a
            // non-null view model of its type.
            if (model.Tourechaf is ITourechaf4P)
            {
                // The Tete control is set before the Pied one. Each assignment notifies through
                // SetProperty.
                CurrentPageToecTete = new UC_ReglageVerin4PTete(uc_ReglageVerin4PViewModelTete);
                CurrentPageToecPied = new UC_ReglageVerin4PPied(uc_ReglageVerin4PViewModelPied);
            }
            else if (model.Tourechaf is ITourechaf6P)
            {
                CurrentPageToecTete = new UC_ReglageVerin6PTete(uc_ReglageVerin6PViewModelTete);
                CurrentPageToecPied = new UC_ReglageVerin6PPied(uc_ReglageVerin6PViewModelPied);
            }
            else if (model.Tourechaf is ITourechaf9P)
            {
                CurrentPageToecTete = new UC_ReglageVerin9PTete(uc_ReglageVerin9PViewModelTete);
                CurrentPageToecPied = new UC_ReglageVerin9PPied(uc_ReglageVerin9PViewModelPied);
            }
        }

        /// <summary>
        /// Rebuilds only the controls around the existing child view models. Unlike initDessin, it
        /// keeps their state.
        /// </summary>
        public void majDessin()
        {
            if (model.Tourechaf is ITourechaf4P)
            {
                // New control instances always differ from the current ones, so SetProperty always
                // notifies the view.
                CurrentPageToecTete = new UC_ReglageVerin4PTete(uc_ReglageVerin4PViewModelTete);
                CurrentPageToecPied = new UC_ReglageVerin4PPied(uc_ReglageVerin4PViewModelPied);
            }
            else if (model.Tourechaf is ITourechaf6P)
            {
                CurrentPageToecTete = new UC_ReglageVerin6PTete(uc_ReglageVerin6PViewModelTete);
                CurrentPageToecPied = new UC_ReglageVerin6PPied(uc_ReglageVerin6PViewModelPied);
            }
            else if (model.Tourechaf is ITourechaf9P)
            {
                CurrentPageToecTete = new UC_ReglageVerin9PTete(uc_ReglageVerin9PViewModelTete);
                CurrentPageToecPied = new UC_ReglageVerin9PPied(uc_ReglageVerin9PViewModelPied);
            }
        }

        /// <summary>
        /// Re-reads both general levels from the model through the setters. Each assignment writes
        /// the value back, rebuilds the four messages and notifies, so the messages are rebuilt
        /// twice.
        /// </summary>
        public void majParam()
        {
            // This goes through the setter rather than the field so the Tete messages and bindings
            // update.
            AltitudeFondDeFourche = model.Tourechaf.NiveauFondDeFourcheGeneral;
            AltitudeImplantation = model.Tourechaf.NiveauImplantation;
        }

        /// <summary>
        /// Copies the six values of one model position into its view model: the fond de fourche
        /// pair and offset first, then the pied pair and offset.
        /// </summary>
        public void majVerinViewModel(ReglageVerinsViewModel reglageVerinViewModel, IReglageVerins reglageVerin)
        {
            reglageVerinViewModel.AltitudeFondDeFourcheGeneral = reglageVerin.AltitudeFondDeFourcheGeneral;
            reglageVerinViewModel.AltitudeFondDeFourche = reglageVerin.AltitudeFondDeFourche;
            reglageVerinViewModel.DecalageFourche = reglageVerin.DecalageFourche;
            reglageVerinViewModel.AltitudePiedGeneral = reglageVerin.AltitudePiedGeneral;
            reglageVerinViewModel.AltitudePied = reglageVerin.AltitudePied;
            reglageVerinViewModel.DecalagePied = reglageVerin.DecalagePied;
            
        }

        /// <summary>
        /// Synchronises every per-position view model of both sides from the model. The Pied and
        /// Tete view models of a position read the same IReglageVerins, so they end with identical
        /// values. Like majAltimetrie, it expects initDessin to have run.
        /// </summary>
        public void majVerin()
        {
            if (model.Tourechaf is ITourechaf4P tourechaf4P)
            {
                // The Pied side of 4P is copied first, top row then bottom row.
                majVerinViewModel(uc_ReglageVerin4PViewModelPied.ReglageVerinsHautGaucheViewModel,
                    tourechaf4P.ReglageVerinsHautGauche);
                majVerinViewModel(uc_ReglageVerin4PViewModelPied.ReglageVerinsHautDroiteViewModel,
                    tourechaf4P.ReglageVerinsHautDroite);
                majVerinViewModel(uc_ReglageVerin4PViewModelPied.ReglageVerinsBasGaucheViewModel,
                    tourechaf4P.ReglageVerinsBasGauche);
                majVerinViewModel(uc_ReglageVerin4PViewModelPied.ReglageVerinsBasDroiteViewModel,
                    tourechaf4P.ReglageVerinsBasDroite);
                // The Tete side of 4P is copied from the same model objects as the Pied side
                // above.
                majVerinViewModel(uc_ReglageVerin4PViewModelTete.ReglageVerinsHautGaucheViewModel, 
                    tourechaf4P.ReglageVerinsHautGauche);
                majVerinViewModel(uc_ReglageVerin4PViewModelTete.ReglageVerinsHautDroiteViewModel, 
                    tourechaf4P.ReglageVerinsHautDroite);
                majVerinViewModel(uc_ReglageVerin4PViewModelTete.ReglageVerinsBasGaucheViewModel, 
                    tourechaf4P.ReglageVerinsBasGauche);
                majVerinViewModel(uc_ReglageVerin4PViewModelTete.ReglageVerinsBasDroiteViewModel, 
                    tourechaf4P.ReglageVerinsBasDroite);
            }
            else if (model.Tourechaf is ITourechaf6P tourechaf6P)
            {
                // The 6P Pied side is copied top row first, left to right.
                majVerinViewModel(uc_ReglageVerin6PViewModelPied.ReglageVerinsHautGaucheViewModel,
                    tourechaf6P.ReglageVerinsHautGauche);
                majVerinViewModel(uc_ReglageVerin6PViewModelPied.ReglageVerinsHautMilieuViewModel,
                    tourechaf6P.ReglageVerinsHautMilieu);
                majVerinViewModel(uc_ReglageVerin6PViewModelPied.ReglageVerinsHautDroiteViewModel,
                    tourechaf6P.ReglageVerinsHautDroite);
                majVerinViewModel(uc_ReglageVerin6PViewModelPied.ReglageVerinsBasGaucheViewModel,
                    tourechaf6P.ReglageVerinsBasGauche);
                majVerinViewModel(uc_ReglageVerin6PViewModelPied.ReglageVerinsBasMilieuViewModel,
                    tourechaf6P.ReglageVerinsBasMilieu);
                majVerinViewModel(uc_ReglageVerin6PViewModelPied.ReglageVerinsBasDroiteViewModel,
                    tourechaf6P.ReglageVerinsBasDroite);
                // The 6P Tete side uses the same six model positions.
                majVerinViewModel(uc_ReglageVerin6PViewModelTete.ReglageVerinsHautGaucheViewModel,
                    tourechaf6P.ReglageVerinsHautGauche);
                majVerinViewModel(uc_ReglageVerin6PViewModelTete.ReglageVerinsHautMilieuViewModel,
                    tourechaf6P.ReglageVerinsHautMilieu);
                majVerinViewModel(uc_ReglageVerin6PViewModelTete.ReglageVerinsHautDroiteViewModel,
                    tourechaf6P.ReglageVerinsHautDroite);
                majVerinViewModel(uc_ReglageVerin6PViewModelTete.ReglageVerinsBasGaucheViewModel,
                    tourechaf6P.ReglageVerinsBasGauche);
                majVerinViewModel(uc_ReglageVerin6PViewModelTete.ReglageVerinsBasMilieuViewModel,
                    tourechaf6P.ReglageVerinsBasMilieu);
                majVerinViewModel(uc_ReglageVerin6PViewModelTete.ReglageVerinsBasDroiteViewModel,
                    tourechaf6P.ReglageVerinsBasDroite);
            }

            else if (model.Tourechaf is ITourechaf9P tourechaf9P)
            {
                // The 9P Pied side is copied row by row from Haut to Bas, left to right within
                // each row.
                majVerinViewModel(uc_ReglageVerin9PViewModelPied.ReglageVerinsHautGaucheViewModel,
                    tourechaf9P.ReglageVerinsHautGauche);
                majVerinViewModel(uc_ReglageVerin9PViewModelPied.ReglageVerinsHautMilieuViewModel,
                    tourechaf9P.ReglageVerinsHautMilieu);
                majVerinViewModel(uc_ReglageVerin9PViewModelPied.ReglageVerinsHautDroiteViewModel,
                    tourechaf9P.ReglageVerinsHautDroite);
                majVerinViewModel(uc_ReglageVerin9PViewModelPied.ReglageVerinsMilieuGaucheViewModel,
                    tourechaf9P.ReglageVerinsMilieuGauche);
                majVerinViewModel(uc_ReglageVerin9PViewModelPied.ReglageVerinsMilieuMilieuViewModel,
                    tourechaf9P.ReglageVerinsMilieuMilieu);
                majVerinViewModel(uc_ReglageVerin9PViewModelPied.ReglageVerinsMilieuDroiteViewModel,
                    tourechaf9P.ReglageVerinsMilieuDroite);
                majVerinViewModel(uc_ReglageVerin9PViewModelPied.ReglageVerinsBasGaucheViewModel,
                    tourechaf9P.ReglageVerinsBasGauche);
                majVerinViewModel(uc_ReglageVerin9PViewModelPied.ReglageVerinsBasMilieuViewModel,
                    tourechaf9P.ReglageVerinsBasMilieu);
                majVerinViewModel(uc_ReglageVerin9PViewModelPied.ReglageVerinsBasDroiteViewModel,
                    tourechaf9P.ReglageVerinsBasDroite);
                // The 9P Tete side uses the same nine model positions.
                majVerinViewModel(uc_ReglageVerin9PViewModelTete.ReglageVerinsHautGaucheViewModel,
                    tourechaf9P.ReglageVerinsHautGauche);
                majVerinViewModel(uc_ReglageVerin9PViewModelTete.ReglageVerinsHautMilieuViewModel,
                    tourechaf9P.ReglageVerinsHautMilieu);
                majVerinViewModel(uc_ReglageVerin9PViewModelTete.ReglageVerinsHautDroiteViewModel,
                    tourechaf9P.ReglageVerinsHautDroite);
                majVerinViewModel(uc_ReglageVerin9PViewModelTete.ReglageVerinsMilieuGaucheViewModel,
                    tourechaf9P.ReglageVerinsMilieuGauche);
                majVerinViewModel(uc_ReglageVerin9PViewModelTete.ReglageVerinsMilieuMilieuViewModel,
                    tourechaf9P.ReglageVerinsMilieuMilieu);
                majVerinViewModel(uc_ReglageVerin9PViewModelTete.ReglageVerinsMilieuDroiteViewModel,
                    tourechaf9P.ReglageVerinsMilieuDroite);
                majVerinViewModel(uc_ReglageVerin9PViewModelTete.ReglageVerinsBasGaucheViewModel,
                    tourechaf9P.ReglageVerinsBasGauche);
                majVerinViewModel(uc_ReglageVerin9PViewModelTete.ReglageVerinsBasMilieuViewModel,
                    tourechaf9P.ReglageVerinsBasMilieu);
                majVerinViewModel(uc_ReglageVerin9PViewModelTete.ReglageVerinsBasDroiteViewModel,
                    tourechaf9P.ReglageVerinsBasDroite);
            }
        }

        /// <summary>
        /// Assigned once in the constructor; the property has no setter.
        /// </summary>
        public ICommand SelectionneVerinTeteCommand { get; }

        private void SelectionneVerinTete()
        {
        }

        public ICommand SelectionneeAltimetrieCommand { get; }

        private void SelectionneeAltimetrie()
        {
        }

        public ICommand SelectionneeDecalageCommand { get; }

        private void SelectionneeDecalage()
        {
        }
    }
}
