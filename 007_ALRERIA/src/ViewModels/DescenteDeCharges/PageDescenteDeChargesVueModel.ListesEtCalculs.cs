/*
 * Computes a load takedown from three selection lists weighted 1/1, 1/2 and 1/4, plus an operating
 * load. Each add, cancel or auto command asks the context to change a list, then reads its total
 * back into a weighted property. That property's setter calls majCalculTotal, which sums the self
 * weight, multiplies surface × levels × selected charge, and adds both into the total. When auto
 * mode is on, the influence surface is also recomputed from the context, falling back to 1.5. The
 * constructor must set context before any property, because the total setter reads from it.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using Microsoft.Win32;
using ALRERIA.Interfaces.DescenteDeCharges;
using ALRERIA.Views.DescenteDeCharges;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Windows.Input;


namespace ALRERIA.ViewModels.DescenteDeCharges
{
    public class PageDescenteDeChargesVueModel : ObservableObject
    {
        /// <summary>
        /// Maps each display label to its charge value in daN/m², as used in
        /// SelectedChargeExploitation.
        /// </summary>
        public Dictionary<string, int> ChargeExploitationListe { get; set; }
        public IDescenteDeCharges context;
        private float totalPoidsPropre;
        /// <summary>
        /// Only the constructor uses this setter; majCalculTotal writes the backing field directly.
        /// </summary>
        public float TotalPoidsPropre
        {
            get => totalPoidsPropre;
            set
            {
                totalPoidsPropre = value;
                OnPropertyChanged(nameof(TotalPoidsPropre));
            }
        }
        private float totalChargeExploitation;
        public float TotalChargeExploitation
        {

            get => totalChargeExploitation;
            set
            {
                totalChargeExploitation = value;
                OnPropertyChanged(nameof(TotalChargeExploitation));
            }
        }
        private float totalDescenteCharge;
        /// <summary>
        /// The setter ignores the assigned value and stores the context's 1/1 list total.
        /// majCalculTotal then overwrites the field on the next recompute.
        /// </summary>
        public float TotalDescenteCharge
        {

            get => totalDescenteCharge;
            set
            {
                totalDescenteCharge = (float)context.getTotalListe1_1();
                OnPropertyChanged(nameof(TotalDescenteCharge));
            }
        }
        private float nbNivCharges;
        /// <summary>
        /// No equality check: every set recomputes the totals.
        /// </summary>
        public float NbNivCharges
        {

            get => nbNivCharges;
            set
            {
                nbNivCharges = value;
                majCalculTotal();
                OnPropertyChanged(nameof(NbNivCharges));
            }
        }
        private bool isSurfaceInfluenceAuto = true;
        /// <summary>
        /// Switching back to auto recomputes the surface from the context; switching to manual
        /// keeps the current value.
        /// </summary>
        public bool IsSurfaceInfluenceAuto
        {
            get => isSurfaceInfluenceAuto;
            set
            {
                if (isSurfaceInfluenceAuto != value)
                {
                    isSurfaceInfluenceAuto = value;
                    OnPropertyChanged(nameof(IsSurfaceInfluenceAuto));

                    if (isSurfaceInfluenceAuto)
                    {
                        RecalculerSurfaceInfluence();
                    }
                }
            }
        }
        private float surfaceInfluence;
        public float SurfaceInfluence
        {

            get => surfaceInfluence;
            set
            {
                surfaceInfluence = value;
                majCalculTotal();
                OnPropertyChanged(nameof(SurfaceInfluence));
            }
        }
        private float totaliste1_1;
        /// <summary>
        /// Stored unweighted, unlike the 1/2 and 1/4 totals.
        /// </summary>
        public float Totaliste1_1
        {
            get
            {
                return totaliste1_1;
            }
            set
            {
                totaliste1_1 = value;
                OnPropertyChanged(nameof(Totaliste1_1));
                majCalculTotal();
            }

        }
        private string selectedChargeExploitationText = "";
        private int selectedChargeExploitation;
        /// <summary>
        /// The equality check skips recomputing when the value is unchanged.
        /// </summary>
        public int SelectedChargeExploitation
        {
            get
            {
                return selectedChargeExploitation;
            }
            set
            {
                if (selectedChargeExploitation != value)
                {
                    selectedChargeExploitation = value;
                    majCalculTotal();
                    OnPropertyChanged(nameof(SelectedChargeExploitation));
                }
            }
        }
        private float totaliste1_2;
        /// <summary>
        /// Stores half of the assigned value, e.g. 800 is stored as 400. Assigning the getter back
        /// would halve it again.
        /// </summary>
        public float Totaliste1_2
        {
            get
            {
                return totaliste1_2;
            }
            set
            {
                totaliste1_2 = value / 2;
                majCalculTotal();
                OnPropertyChanged(nameof(Totaliste1_2));
            }

        }

        private float totaliste1_4;
        /// <summary>
        /// Stores a quarter of the assigned value, e.g. 800 is stored as 200.
        /// </summary>
        public float Totaliste1_4
        {
            get
            {
                return totaliste1_4;
            }
            set
            {
                totaliste1_4 = value / 4;
                majCalculTotal();
                OnPropertyChanged(nameof(Totaliste1_4));

            }
        }

        public ObservableCollection<string> Ratios { get; set; }

        public ICommand AddSelectAutoCommand { get; }
        public ICommand AnnulerSelectionAllCommand { get; }
        public ICommand AnnulerSelectionList1_1Command { get; }
        public ICommand AnnulerSelectionList1_2Command { get; }
        public ICommand AnnulerSelectionList1_4Command { get; }
        public ICommand AfficherSelectionList1_1Command { get; }
        public ICommand AfficherSelectionList1_2Command { get; }
        public ICommand AfficherSelectionList1_4Command { get; }
        public ICommand AjouterSelectionList1_1Command { get; }
        public ICommand AjouterSelectionList1_2Command { get; }
        public ICommand AjouterSelectionList1_4Command { get; }
        public ICommand ExportExcelCommand { get; }
        public ICommand CalculAutoCommand { get; }



        public ICommand OpenFenetreListRatio { get; }


        /// <summary>
        /// Text that does not parse, including an empty string, sets the charge to 0. The operating
        /// load then becomes 0 and the error message is shown. A valid number clears the message.
        /// </summary>
        public string SelectedChargeExploitationText
        {
            get
            {
                return selectedChargeExploitationText;
            }
            set
            {
                if (selectedChargeExploitationText != value)
                {
                    selectedChargeExploitationText = value;
                    if (int.TryParse(value, out int result))
                    {
                        SelectedChargeExploitation = result;
                        ValidationErrorMessage = string.Empty;
                    }
                    else
                    {
                        SelectedChargeExploitation = 0;
                        ValidationErrorMessage = "Veuillez entrer un nombre valide.";
                    }
                    OnPropertyChanged(nameof(SelectedChargeExploitationText));

                }
            }
        }

        private string validationErrorMessage;
        public string ValidationErrorMessage
        {
            get
            {
                return validationErrorMessage;
            }
            set
            {
                validationErrorMessage = value;
                OnPropertyChanged(nameof(ValidationErrorMessage));
            }
        }

        /// <summary>
        /// The order matters: context is stored first, because setting TotalDescenteCharge reads
        /// from it. With empty lists, the starting totals are 0 + 1.5 × 1.5 × 200 = 450.
        /// </summary>
        public PageDescenteDeChargesVueModel(IDescenteDeCharges context)
        {
            this.context = context;
            Ratios = new ObservableCollection<string> { "1/4", "1/2", "1/1" };
            TotalPoidsPropre = 0;
            TotalChargeExploitation = 0;
            TotalDescenteCharge = 0;
            SelectedChargeExploitation = 200;
            // "200" parses to the value already set, so there is no recompute; this only clears
            // the validation message.
            SelectedChargeExploitationText = "200";
            SurfaceInfluence = 1.5f;
            NbNivCharges = 1.5f;
            AnnulerSelectionAllCommand = new RelayCommand(annulerAllList);
            AnnulerSelectionList1_1Command = new RelayCommand(annulerList1_1);
            AnnulerSelectionList1_2Command = new RelayCommand(annulerList1_2);
            AnnulerSelectionList1_4Command = new RelayCommand(annulerList1_4);
            AfficherSelectionList1_1Command = new RelayCommand(afficherList1_1);
            AfficherSelectionList1_2Command = new RelayCommand(afficherList1_2);
            AfficherSelectionList1_4Command = new RelayCommand(afficherList1_4);
            AjouterSelectionList1_1Command = new RelayCommand(ajouterList1_1);
            AjouterSelectionList1_2Command = new RelayCommand(ajouterList1_2);
            AjouterSelectionList1_4Command = new RelayCommand(ajouterList1_4);
            ExportExcelCommand = new RelayCommand(exportExcel);
            OpenFenetreListRatio = new RelayCommand(openFenetreListRatio);
            ChargeExploitationListe = new Dictionary<string, int>
            {
                {"150 daN/m² (classe 2)", 150},
                {"200 daN/m² (classe 3)", 200},
                {"300 daN/m² (classe 4)", 300},
                {"450 daN/m² (classe 5)", 450},
                {"600 daN/m² (classe 6)", 600}
            };
            // A no-op because 200 is already set; the explicit majCalculTotal that follows still
            // refreshes every total.
            SelectedChargeExploitation = 200;
            majCalculTotal();
            CalculAutoCommand = new RelayCommand(calcul_auto);

        }

        /// <summary>
        /// Resets the surface to 1.5 directly, even in auto mode, instead of recomputing it from
        /// the context.
        /// </summary>
        public void annulerAllList()
        {
            context.annulerSelectionTout();
            Totaliste1_1 = (float)context.getTotalListe1_1();
            // The setter applies the 1/2 factor to the context's total.
            Totaliste1_2 = (float)context.getTotalListe1_2();
            Totaliste1_4 = (float)context.getTotalListe1_4();
            OnPropertyChanged(nameof(Totaliste1_1));
            OnPropertyChanged(nameof(Totaliste1_2));
            OnPropertyChanged(nameof(Totaliste1_4));
            SurfaceInfluence = 1.5f;
        }
        /// <summary>
        /// Each cancel and add command follows the same sequence: change the list in the context,
        /// read its total back through the weighting setter, then recompute the surface if auto
        /// mode is on.
        /// </summary>
        public void annulerList1_1()
        {
            context.annulerSelectionList1_1();
            Totaliste1_1 = (float)context.getTotalListe1_1();
            OnPropertyChanged(nameof(Totaliste1_1));
            RecalculerSurfaceInfluence();
        }
        public void annulerList1_2()
        {
            context.annulerSelectionList1_2();
            Totaliste1_2 = (float)context.getTotalListe1_2();
            OnPropertyChanged(nameof(Totaliste1_2));
            RecalculerSurfaceInfluence();
        }
        public void annulerList1_4()
        {

            context.annulerSelectionList1_4();
            Totaliste1_4 = (float)context.getTotalListe1_4();
            OnPropertyChanged(nameof(Totaliste1_4));
            RecalculerSurfaceInfluence();

        }
        /// <summary>
        /// Display and mask methods only forward to the context; totals do not change.
        /// </summary>
        public void afficherList1_1()
        {
            context.afficherSelectionList1_1();
        }
        public void masqueElementList1_1()
        {
            context.masqueListe1_1();
        }

        public void masqueElementList1_2()
        {
            context.masqueListe1_2();
        }

        public void masqueElementList1_4()
        {
            context.masqueListe1_4();
        }
        public void afficherList1_2()
        {
            context.afficherSelectionList1_2();
        }
        public void afficherList1_4()
        {
            context.afficherSelectionList1_4();
        }
        public void ajouterList1_1()
        {
            context.ajouterSelectionList1_1();
            Totaliste1_1 = (float)context.getTotalListe1_1();
            OnPropertyChanged(nameof(Totaliste1_1));
            RecalculerSurfaceInfluence();
        }
        public void ajouterList1_2()
        {
            context.ajouterSelectionList1_2();
            Totaliste1_2 = (float)context.getTotalListe1_2();
            OnPropertyChanged(nameof(Totaliste1_2));
            RecalculerSurfaceInfluence();
        }
        public void ajouterList1_4()
        {
            context.ajouterSelectionList1_4();
            Totaliste1_4 = (float)context.getTotalListe1_4();
            OnPropertyChanged(nameof(Totaliste1_4));
            RecalculerSurfaceInfluence();
        }
        /// <summary>
        /// Each total setter recomputes on its own. The final majCalculTotal makes sure the totals
        /// reflect the final state even when the surface is manual.
        /// </summary>
        public void calcul_auto()
        {
            context.calculAuto();
            Totaliste1_4 = (float)context.getTotalListe1_4();
            Totaliste1_2 = (float)context.getTotalListe1_2();
            Totaliste1_1 = (float)context.getTotalListe1_1();
            OnPropertyChanged(nameof(Totaliste1_4));
            OnPropertyChanged(nameof(Totaliste1_2));
            OnPropertyChanged(nameof(Totaliste1_1));
            RecalculerSurfaceInfluence();
            majCalculTotal();


        }

        /// <summary>
        /// Writes the backing fields directly, bypassing the setters' side effects. Example: 1/1
        /// total 1000, stored 1/2 total 400 and stored 1/4 total 200 give a self weight of 1600.
        /// Surface 1.5 × levels 1.5 × charge 200 gives 450, for a total of 2050.
        /// </summary>
        public void majCalculTotal()
        {
            totalPoidsPropre = totaliste1_1 + totaliste1_2 + totaliste1_4;
            OnPropertyChanged(nameof(TotalPoidsPropre));
            totalChargeExploitation = surfaceInfluence * nbNivCharges * SelectedChargeExploitation;
            OnPropertyChanged(nameof(TotalChargeExploitation));
            totalDescenteCharge = totalPoidsPropre + totalChargeExploitation;
            OnPropertyChanged(nameof(TotalDescenteCharge));
        }

        public void exportExcel()
        {
            // The list totals are not passed; only the charge, surface and level count go to the
            // context.
            context.exportExcel(SelectedChargeExploitation, surfaceInfluence, nbNivCharges);

        }


        public void openFenetreListRatio()
        {
            // The window shares this page's context and is not modal; Show returns at once.
            var fenetre = new FenetreListRatio(new PageFenetreListRatioVueModel(context));
            fenetre.Show();
        }

        /// <summary>
        /// Does nothing in manual mode. A surface of 0 or below, or any exception from the context,
        /// sets the surface to 1.5.
        /// </summary>
        private void RecalculerSurfaceInfluence()
        {
            if (IsSurfaceInfluenceAuto)
            {
                try
                {
                    double surface = context.calculerSurfaceInfluence();
                    if (surface > 0)
                    {
                        SurfaceInfluence = (float)surface;
                    }
                    else
                    {
                        SurfaceInfluence = 1.5f;
                    }
                }
                catch
                {
                    SurfaceInfluence = 1.5f;
                }
            }
        }
    }
}
