/*
 * Offers a choice of three moise options and three flags, and asks the quick-insertion service to
 * insert the selected element. Changing the selected option immediately cancels any running
 * operation and starts an insertion. Changing a flag only stores it; the flag is used by the next
 * insertion. The option list is fixed in the constructor, and the first option is selected by
 * default.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using ALRERIA.Interfaces.Bibliotheque;
using System;
using System.Collections.Generic;
using System.Windows.Input;
namespace ALRERIA.ViewModels.Bibliotheque
{
    public class PageInsertionRapideViewModel : ObservableObject
    {
        List<OptionMoise> optionMoiseListe { get; set; } 
        IFonctionK fctK;
        OptionMoise optionMoiseSelected;
        bool isChecked25df;
        bool isCheckedOption3Metres; 
        bool isCheckede27;
        public PageInsertionRapideViewModel(IFonctionK context)
        {
            FonctionKCommand = new RelayCommand(fonctionK);
            fctK = context;
            OptionMoise option1 = new OptionMoise("GC MDS", "GCMDS");
            optionMoiseListe = new List<OptionMoise>();
            optionMoiseListe.Add(option1);
            optionMoiseListe.Add(new OptionMoise("GC moise", "GCMoise"));
            optionMoiseListe.Add(new OptionMoise("Moise renforcée", "moiseRenforce"));

            optionMoiseSelected = option1;
           

        }


        public ICommand FonctionKCommand { get; }

        /// <summary>
        /// Runs from the command and from every set of OptionMoiseSelected, always cancelling first
        /// so only one insertion is pending.
        /// </summary>
        private void fonctionK()
        {
            fctK.cancelOperation();
            fctK.insererElem(optionMoiseSelected.id, IsChecked25df, IsCheckedOption3Metres, IsCheckede27);
        }

        /// <summary>
        /// No equality check: re-selecting the same option starts another insertion.
        /// </summary>
        public OptionMoise OptionMoiseSelected
        {
            get => optionMoiseSelected;
            set
            {
                OnPropertyChanging(nameof(OptionMoiseSelected));
                optionMoiseSelected = value;
                OnPropertyChanged(nameof(OptionMoiseSelected));
                fonctionK();
            }
        }

        public bool IsChecked25df
        {
            get => isChecked25df;
            set => SetProperty(ref isChecked25df, value);
        }

        /// <summary>
        /// Stored inverted, so the default false field reads as true; the first insertion therefore
        /// passes true for this option unless it is unticked.
        /// </summary>
        public bool IsCheckedOption3Metres
        {
            get => !isCheckedOption3Metres;
            set => SetProperty(ref isCheckedOption3Metres, !value);
        }

        public List<OptionMoise> OptionMoiseListe => optionMoiseListe;

        public bool IsCheckede27
        {
            get => isCheckede27;
            set => SetProperty(ref isCheckede27, value);
        }
    }

    /// <summary>
    /// Pairs a display label (nom) with the id passed to insererElem.
    /// </summary>
    public class OptionMoise
    {
        public string nom { get; set; }
        public string id { get; set; }
        public OptionMoise(string nom, string id)
        {
            this.nom = nom;
            this.id = id;
        }
    }
}
