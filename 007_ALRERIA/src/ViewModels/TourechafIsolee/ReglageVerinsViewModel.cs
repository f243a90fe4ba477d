/*
 * Edits the jack settings of one support point, passing every view property straight through to an
 * IReglageVerins model and checking entries against the travel of the selected head and base
 * jacks. Altitude and offset are linked in pairs: setting an altitude calls calculDecalage on the
 * model and notifies the matching offset, and setting an offset calls calculAltitude and notifies
 * the matching altitude. The isAltimetrie flag picks which pair is bounded. In altimetry mode only
 * the two altitudes are checked, otherwise only the two offsets, and the other pair always passes.
 * The validators read verinTete and verinPied, so both must be set before any validated setter or
 * ValidateAllProperties runs.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using Noemi.Metier.Interfaces.TourechafIsolee;
using System;
using System.ComponentModel.DataAnnotations;
using System.Windows;

namespace ALRERIA.ViewModels.TourechafIsolee
{
    /// <summary>
    /// Derives from ObservableValidator so errors are recorded per property name for the view to
    /// show. A setter still stores a value that fails its check.
    /// </summary>
    public class ReglageVerinsViewModel: ObservableValidator
    {
        #region Propriété

        #region Proprité du constructeur

        /// <summary>
        /// Holds every value shown here, and the getters read from it directly, so this view model
        /// keeps no copy of the altitudes or offsets.
        /// </summary>
        public IReglageVerins reglageVerin;

        // Verin pied sélectionné
        private IVerin verinPied;

        // Verin tete selectionné
        private IVerin verinTete;

        /// <summary>
        /// Set only by the constructor. The custom validators read it through the ObjectInstance of
        /// the validation context to decide which bounds apply.
        /// </summary>
        public bool isAltimetrie;

        #endregion

        #region Proprité de vue

        /// <summary>
        /// Passed to the model without validation and without touching the altitudes or offsets.
        /// </summary>
        public bool FourcheVerticale{ 
            get { return reglageVerin.FourcheVerticale; } 
            set { 
                OnPropertyChanging();
                reglageVerin.FourcheVerticale = value;
              
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// Changing the base jack raises no change notification and only reruns every validator,
        /// because the allowed ranges for AltitudePied and DecalagePied come from this jack's
        /// longueur, min and max.
        /// </summary>
        public IVerin VerinPied
        {
            get { return verinPied; }
            set { verinPied = value;
                ValidateAllProperties();
            }
        }

        /// <summary>
        /// Same as VerinPied for the head jack, whose travel bounds AltitudeFondDeFourche and
        /// DecalageFourche.
        /// </summary>
        public IVerin VerinTete
        {
            get { return verinTete; }
            set
            {
                verinTete = value;
                ValidateAllProperties();
            }
        }

        [Required]
        [CustomValidation(typeof(ReglageVerinsViewModel), nameof(ValidateAltitudeFondDeFourche))]
        public double AltitudeFondDeFourche
        {
            get
            {
                return reglageVerin.AltitudeFondDeFourche;
            }
            set
            {
                OnPropertyChanging();
                // ValidateAllProperties runs before the new value is stored, so it checks what the
                // model currently holds. ValidateProperty then checks the incoming value under
                // this property's name, and the value is written below whatever the result.
                ValidateAllProperties();
                ValidateProperty(value, nameof(AltitudeFondDeFourche));
                reglageVerin.AltitudeFondDeFourche = value;     
                // The model derives the fork-bottom offset from the new altitude, so
                // DecalageFourche is notified after it for the view to reread.
                reglageVerin.calculDecalage();
                
                OnPropertyChanged();   
                OnPropertyChanged(nameof(DecalageFourche));
            }
        }
        /// <summary>
        /// Applies only in altimetry mode. The general fork-bottom altitude may move down by the
        /// head jack's retraction room (longueur - min) or up by its extension room (max -
        /// longueur). Example: general 10, longueur 0.5, min 0.2 and max 0.9 give 9.7 to 10.4, so
        /// 9.65 fails and 10.4 passes.
        /// </summary>
        public static ValidationResult ValidateAltitudeFondDeFourche(double altFourche, ValidationContext context)
        {

            var viewModel = (ReglageVerinsViewModel)context.ObjectInstance;
            if (viewModel.isAltimetrie)
            {

                bool estValide = false;

                // Both bounds are rounded to three decimals before the comparison, while the
                // entered value is compared unrounded.
                double altMin = Math.Round((viewModel.AltitudeFondDeFourcheGeneral - (viewModel.verinTete.longueur - viewModel.verinTete.min)), 3);
                double altMax = Math.Round((viewModel.AltitudeFondDeFourcheGeneral + (viewModel.verinTete.max - viewModel.verinTete.longueur)), 3);


                // A value equal to the general altitude is accepted before the bounds are
                // consulted.
                if (altFourche == viewModel.AltitudeFondDeFourcheGeneral)
                {
                    estValide = true;
                }
                else if (altFourche < viewModel.AltitudeFondDeFourcheGeneral)
                {
                    if (altFourche < altMin)
                    {
                        estValide = false;
                    }
                    else
                    {
                        estValide = true;
                    }
                }
                else if (altFourche > viewModel.AltitudeFondDeFourcheGeneral)
                {
                    if (altFourche > altMax)
                    {
                        estValide = false;
                    }
                    else
                    {
                        estValide = true;
                    }
                }

                if (estValide)
                {
                    return ValidationResult.Success;
                }
                else
                {
                    return new ValidationResult($"La hauteur de fond de fourche doit être comprise entre {Math.Round(altMin, 3)} m et {Math.Round(altMax, 3)} m");
                }
            }
            else
            {
                return ValidationResult.Success;
            }

        }

        public double ReglageVT { get; set; }
        [Required]
        [CustomValidation(typeof(ReglageVerinsViewModel), nameof(ValidateAltitudePied))]
        public double AltitudePied
        {
            get
            {
                return reglageVerin.AltitudePied;
            }
            set
            {
                OnPropertyChanging();
                // Same order as AltitudeFondDeFourche: the held values are checked first, then the
                // incoming one, and then it is stored and the model recomputes DecalagePied.
                ValidateAllProperties();
                ValidateProperty(value, nameof(AltitudePied));
                reglageVerin.AltitudePied = value;
                reglageVerin.calculDecalage();
                OnPropertyChanged();           
                OnPropertyChanged(nameof(DecalagePied));
            }
        }
        /// <summary>
        /// Mirror of the fork-bottom check with the jack directions swapped, so the base altitude
        /// may go down by (max - longueur) and up by (longueur - min). Example: general 0, longueur
        /// 0.5, min 0.2 and max 0.9 give -0.4 to 0.3.
        /// </summary>
        public static ValidationResult ValidateAltitudePied(double altPied, ValidationContext context)
        {
            var viewModel = (ReglageVerinsViewModel)context.ObjectInstance;
            if (viewModel.isAltimetrie)
            {

                bool estValide = false;

                double altMin = Math.Round((viewModel.AltitudePiedGeneral - (viewModel.verinPied.max - viewModel.verinPied.longueur)), 3);
                double altMax = Math.Round((viewModel.AltitudePiedGeneral + (viewModel.verinPied.longueur - viewModel.verinPied.min)), 3);

                if (altPied == viewModel.AltitudePiedGeneral)
                {
                    estValide = true;
                }
                else if (altPied < viewModel.AltitudePiedGeneral)
                {
                    if (altPied < altMin)
                    {
                        estValide = false;
                    }
                    else
                    {
                        estValide = true;
                    }
                }
                else if (altPied > viewModel.AltitudePiedGeneral)
                {
                    if (altPied > altMax)
                    {
                        estValide = false;
                    }
                    else
                    {
                        estValide = true;
                    }
                }
                if (estValide)
                {
                    return ValidationResult.Success;
                }
                else
                {
                    return new ValidationResult($"L'altitude d'implantation doit être comprise entre {Math.Round(altMin, 3)} m et {Math.Round(altMax, 3)} m");
                }
            }
            else
            {
                return ValidationResult.Success;
            }

        }

        public double ReglageVP { get; set; } 
        /// <summary>
        /// No validation runs here, although the validators use this value as the centre of the
        /// allowed fork-bottom range. Errors refresh only on the next validating setter or majVerif
        /// call.
        /// </summary>
        public double AltitudeFondDeFourcheGeneral
        {
            get
            {
                return reglageVerin.AltitudeFondDeFourcheGeneral;
            }
            set
            {
                OnPropertyChanging();
                reglageVerin.AltitudeFondDeFourcheGeneral = value;
                reglageVerin.calculDecalage();
                OnPropertyChanged();
            }
        }
        /// <summary>
        /// Centre of the allowed base-altitude range. Like AltitudeFondDeFourcheGeneral, it
        /// triggers calculDecalage but no validation.
        /// </summary>
        public double AltitudePiedGeneral
        {
            get
            {
                return reglageVerin.AltitudePiedGeneral;
            }
            set
            {
                OnPropertyChanging();
                reglageVerin.AltitudePiedGeneral = value;
                reglageVerin.calculDecalage();
                OnPropertyChanged();
            }
        }

        [Required]
        [CustomValidation(typeof(ReglageVerinsViewModel), nameof(ValidateDecalageFondDeFourche))]
        public double DecalageFourche
        {
            get
            {
                return reglageVerin.DecalageFourche;
            }
            set
            {
                OnPropertyChanging();                
                ValidateAllProperties();
                ValidateProperty(value, nameof(DecalageFourche));

                reglageVerin.DecalageFourche = value;
                // This is the reverse link: the model derives the altitude from the offset, so
                // AltitudeFondDeFourche is notified after it.
                reglageVerin.calculAltitude();
                OnPropertyChanged();
                OnPropertyChanged(nameof (AltitudeFondDeFourche ));
            }
        }

        /// <summary>
        /// Applies only outside altimetry mode, where the fork-bottom offset is measured from zero.
        /// It may go down by (longueur - min) and up by (max - longueur). With longueur 0.5, min
        /// 0.2 and max 0.9 the range is -0.3 to 0.4, so -0.35 fails.
        /// </summary>
        public static ValidationResult ValidateDecalageFondDeFourche(double decalageFourche, ValidationContext context)
        {
            var viewModel = (ReglageVerinsViewModel)context.ObjectInstance;

            if (viewModel.isAltimetrie)
            {
                return ValidationResult.Success;
            }
            else
            {
                bool estValide = false;

                double decalageMin = Math.Round(-(viewModel.verinTete.longueur - viewModel.verinTete.min), 3);
                double decalageMax = Math.Round(viewModel.verinTete.max - viewModel.verinTete.longueur, 3);


                // Zero is accepted before the bounds are consulted.
                if (decalageFourche == 0)
                {
                    estValide = true;
                }
                else if (decalageFourche > 0 )
                {
                    if (decalageFourche > decalageMax )
                    {
                        estValide = false;
                    }
                    else
                    {
                        estValide = true;
                    }


                }
                else if (decalageFourche < 0 )
                {
                    if (decalageFourche < decalageMin )
                    {
                        estValide = false;
                    }
                    else
                    {
                        estValide = true;
                    }



                }

                if (estValide)
                {
                    return ValidationResult.Success;
                }
                else
                {
                    return new ValidationResult($"Le décalage de fond de fourche doit être compris entre {Math.Round(decalageMin, 3)} m et {Math.Round(decalageMax, 3)} m");
                }
            }


        }

        [Required]
        [CustomValidation(typeof(ReglageVerinsViewModel), nameof(ValidateDecalagePied))]
        public double DecalagePied
        {
            get
            {
                return reglageVerin.DecalagePied;
            }
            set
            {
                OnPropertyChanging();
                ValidateAllProperties();
                ValidateProperty(value, nameof(DecalagePied));
                
                reglageVerin.DecalagePied = value;
                // The model recomputes AltitudePied from the new base offset through
                // calculAltitude.
                reglageVerin.calculAltitude();
                OnPropertyChanged();
                OnPropertyChanged(nameof(AltitudePied));
            }
        }

        /// <summary>
        /// Checks the base offset against the base jack: from -(max - longueur) to (longueur - min).
        /// </summary>
        public static ValidationResult ValidateDecalagePied(double decalagePied, ValidationContext context)
        {
            // Bypassed in altimetry mode, where AltitudePied is checked instead. Outside it, zero
            // passes at once. Example: longueur 0.5, min 0.2 and max 0.9 allow -0.4 to 0.3, so
            // 0.35 fails.
            var viewModel = (ReglageVerinsViewModel)context.ObjectInstance;
            if (viewModel.isAltimetrie)
            {
                return ValidationResult.Success;
            }
            else
            {
                bool estValide = false;


                double decalageMin = Math.Round(-(viewModel.verinPied.max - viewModel.verinPied.longueur), 3);
                double decalageMax = Math.Round(viewModel.verinPied.longueur - viewModel.verinPied.min, 3);

                if (decalagePied == 0)
                {
                    estValide = true;
                }
                else if (decalagePied > 0)
                {
                    if (decalagePied > decalageMax)
                    {
                        estValide = false;
                    }
                    else
                    {
                        estValide = true;
                    }


                }
                else if (decalagePied < 0)
                {
                    if (decalagePied < decalageMin)
                    {
                        estValide = false;
                    }
                    else
                    {
                        estValide = true;
                    }

                }

                if (estValide)
                {
                    return ValidationResult.Success;
                }
                else
                {
                    return new ValidationResult($"Le décalage des vérins de pied doit être compris entre {Math.Round(decalageMin, 3)} m et {Math.Round(decalageMax, 3)} m");
                }
               
            }


        }


        #endregion

        #endregion

        #region Methode
        
        /// <summary>
        /// Public entry to ValidateAllProperties. The container view models use it to refresh the
        /// errors of all their children at once.
        /// </summary>
        public void majVerif()
        {
            ValidateAllProperties();

        }

        #endregion

        #region Constructeur

        /// <summary>
        /// The fields are assigned first so that the validators triggered by the setters find both
        /// jacks and the mode flag. Each property is then set to the value the model holds at that
        /// moment, which runs calculDecalage or calculAltitude in this order.
        /// </summary>
        public ReglageVerinsViewModel(IReglageVerins _reglageVerin, IVerin _verinPied, IVerin _verinTete,  bool _isAltimetrie)
        {
            this.reglageVerin = _reglageVerin;
            verinPied = _verinPied;
            verinTete = _verinTete;
            isAltimetrie = _isAltimetrie;
            AltitudeFondDeFourche = _reglageVerin.AltitudeFondDeFourche;
            AltitudeFondDeFourcheGeneral = _reglageVerin.AltitudeFondDeFourcheGeneral;
            DecalageFourche = _reglageVerin.DecalageFourche;
            AltitudePied = _reglageVerin.AltitudePied;
            AltitudePied = _reglageVerin.AltitudePied;
            DecalagePied = _reglageVerin.DecalagePied;

            //On lance la validation de toutes les propriétés
            ValidateAllProperties();

          


        }

        #endregion
    }
}
