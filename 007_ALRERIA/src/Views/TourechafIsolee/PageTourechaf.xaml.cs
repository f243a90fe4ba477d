/*
 * Page that tracks which of three sections (type tour, fourche, option) is active through three
 * bool properties that raise PropertyChanged. The constructor sets the view model as DataContext
 * and stores this page in the view model's _pageTourechaf, so the view model can reach the page.
 * Each click handler sets one flag true and the other two false. Type tour is active at start.
 */
using ALRERIA.ViewModels.TourechafIsolee;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;

namespace ALRERIA.Views.TourechafIsolee
{
    /// <summary>
    /// Logique d'interaction pour PageTourechaf.xaml
    /// </summary>
    public partial class PageTourechaf : Page, INotifyPropertyChanged
    {
        public PageTourechafViewModel vueModele;
        public PageTourechaf(PageTourechafViewModel viewModel)
        {
            InitializeComponent();
            DataContext = viewModel;

            vueModele = viewModel;
            // Gives the view model a back-reference to this page instance.
            viewModel._pageTourechaf = this;
        }

        bool isbuttonFourcheActive = false;
        public bool IsButtonFourcheActive 
        {
            get
            {
            	return isbuttonFourcheActive;
            }
            set
            {
                // The setter raises PropertyChanged on every assignment, even when the value is
                // unchanged.
                isbuttonFourcheActive = value;
                OnPropertyChanged();
            }
        }

        bool isButtonOptionActive = false;
        public bool IsButtonOptionActive
        {
            get
            {
                return isButtonOptionActive;
            }
            set
            {
                isButtonOptionActive = value;
                OnPropertyChanged();
            }
        }

        bool isButtonTypeTourActive = true;
        public bool IsButtonTypeTourActive
        {
            get
            {
                return isButtonTypeTourActive;
            }
            set
            {
                isButtonTypeTourActive = value;


                OnPropertyChanged();
            }
        }

        /// <summary>
        /// Assignments run one at a time, so a listener can briefly see two flags true. Here, type
        /// tour becomes true before fourche or option is cleared.
        /// </summary>
        private void typeTourPage_Click(object sender, RoutedEventArgs e)
        {
            IsButtonTypeTourActive = true;
            IsButtonFourcheActive = false;
            IsButtonOptionActive = false;
        }

        private void reglageFourchePage_Click(object sender, RoutedEventArgs e)
        {

            IsButtonTypeTourActive = false;
            IsButtonFourcheActive = true;
            IsButtonOptionActive = false;

        }

        private void optionPage_Click(object sender, RoutedEventArgs e)
        {
            IsButtonTypeTourActive = false;
            IsButtonFourcheActive = false;
            IsButtonOptionActive = true;
        }

        public event PropertyChangedEventHandler PropertyChanged;
        /// <summary>
        /// CallerMemberName fills in the calling property's name, so IsButtonOptionActive's setter
        /// raises "IsButtonOptionActive" without passing it.
        /// </summary>
        public void OnPropertyChanged([System.Runtime.CompilerServices.CallerMemberName] string propertyname = null)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyname));
        }
    }
}
