/*
 * Switches the insertion panel between the library page and the quick-insertion page, and holds
 * the SCU rotation angle that is pushed to the SCU service. The constructor stores the service and
 * wires the commands, then builds both page view models and pages and shows the library page. Page
 * switching keeps IsBibActive and IsFctKActive opposite to each other. The angle is sent to the
 * service only when its value actually changes.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using Microsoft.Win32;
using ALRERIA.Interfaces.Bibliotheque;
using ALRERIA.Views.Bibliotheque;
using System;
using System.Windows.Controls;
using System.Windows.Input;

namespace ALRERIA.ViewModels.Bibliotheque
{
    public partial class PageInsertionGeneralViewModel : ObservableObject
    {
        private PageBibliothequeViewModel _pageBibliothequeViewModel;
        private PageInsertionRapideViewModel _pageInsertionRapideViewModel;

        private PageBibliotheque pageBib;
        private PageInsertionRapide pageInsertRapide;


        IGestionSCU gestionSCU;

        private Page currentPage;
        public Page CurrentPage
        {
            get => currentPage;
            set => SetProperty(ref currentPage, value);
        }

        /// <summary>
        /// Starts true because the constructor shows the library page first.
        /// </summary>
        private bool isBibActive = true;

        public PageInsertionGeneralViewModel(IGestionSCU context, IGestionBibliotheque contexteBib, IFonctionK fonctionK, Boolean insertionRapideVisible)
        {
            // Assigned before anything else, because the Angle setter calls it.
            gestionSCU = context;
            this.insertionRapideVisible = insertionRapideVisible;
            ConfigSCUCommand = new RelayCommand(configSCUCommand);
            ReinitSCUCommand = new RelayCommand(reinitSCUCommand);
            ShowBibliothequePageCommand = new RelayCommand(ShowBibliothequePage);
            ShowFonctionKCommand = new RelayCommand(ShowFonctionKPage);
            // Builds both pages before the constructor returns, so CurrentPage is never null
            // afterwards.
            MajPageInsertion(context, contexteBib, fonctionK);

        }


        bool insertionRapideVisible;
        public bool InsertionRapideVisible
        {
            get => insertionRapideVisible;
            set => SetProperty(ref insertionRapideVisible, value);
        }

        private double _angle;

        /// <summary>
        /// The service is called only on a real change: setting 0 when the angle is already 0 sends
        /// nothing.
        /// </summary>
        public double Angle
        {
            get => _angle;
            set
            {
                if (_angle != value)
                {
                    _angle = value;
                    OnPropertyChanged(nameof(Angle));
                    gestionSCU.setSCU(_angle);
                }
            }
        }


        public ICommand ShowBibliothequePageCommand { get; }
        public void ShowBibliothequePage()
        {
            CurrentPage = pageBib;
            IsBibActive = true;
            IsFctKActive = false;
        }

        /// <summary>
        /// The focus and caret move are posted at ApplicationIdle so they run after pending layout
        /// and input. The caret is placed after the existing search text. Nothing happens if the
        /// page has no element named "recherchePiece".
        /// </summary>
        public void setFocusRechercheBib()
        {
            if(pageBib.FindName("recherchePiece") is TextBox tbxRecherchePiece)
            {
                pageBib.Dispatcher.BeginInvoke(new Action(() =>
                {
                    pageBib.recherchePiece.Focus();
                    pageBib.recherchePiece.CaretIndex = pageBib.recherchePiece.Text.Length;
                }), System.Windows.Threading.DispatcherPriority.ApplicationIdle);
            }
        }

        public ICommand ShowFonctionKCommand { get; }
        public void ShowFonctionKPage()
        {
            CurrentPage = pageInsertRapide;
            IsBibActive = false;
            IsFctKActive = true;
        }

        /// <summary>
        /// Creates new view models and pages each time it is called, replacing the previous ones,
        /// and shows the library page.
        /// </summary>
        public void MajPageInsertion(IGestionSCU context, IGestionBibliotheque contexteBib, IFonctionK fonctionK)
        {
            _pageBibliothequeViewModel = new PageBibliothequeViewModel(contexteBib);
            _pageInsertionRapideViewModel = new PageInsertionRapideViewModel(fonctionK);
            pageInsertRapide = new PageInsertionRapide(_pageInsertionRapideViewModel);
            pageBib = new PageBibliotheque(_pageBibliothequeViewModel);
            CurrentPage = pageBib;
        }

        /// <summary>
        /// Raises a notification on every set, even when the value is unchanged.
        /// </summary>
        public bool IsBibActive
        {
            get => isBibActive;
            set
            {
                isBibActive = value;
                OnPropertyChanged(nameof(IsBibActive));
            }
        }
        private bool isFctKActive = false;

        public bool IsFctKActive
        {
            get => isFctKActive;
            set
            {
                isFctKActive = value;
                OnPropertyChanged(nameof(IsFctKActive));
            }
        }

        public ICommand ConfigSCUCommand { get; }
        private void configSCUCommand()
        {
            // Rounds to two decimals, e.g. 37.4567 gives 37.46. Because Angle pushes the value
            // back through setSCU only when it differs from the current angle, choosing the same
            // angle twice sends nothing the second time.
            Angle = Math.Round(gestionSCU.choisirSCU(), 2);
        }

        public ICommand ReinitSCUCommand { get; }
        private void reinitSCUCommand()
        {
            // The pending operation is cancelled before the reset. Setting Angle to 0 afterwards
            // calls setSCU(0) only if the angle was not already 0.
            gestionSCU.cancelOperation();
            gestionSCU.reinitSCU();
            Angle = 0;
        }
    }
}
