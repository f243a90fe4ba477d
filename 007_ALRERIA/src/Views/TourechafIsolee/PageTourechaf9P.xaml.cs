using ALRERIA.ViewModels.TourechafIsolee;
using System.Windows;
using System.Windows.Controls;

namespace ALRERIA.Views.TourechafIsolee
{
    /// <summary>
    /// Plan of the 9-leg tower on the tower type page: bay sizes and entry frames, at the foot
    /// (isPied) or at the head, bound to the view model's toggle commands.
    /// </summary>
    public partial class PageTourechaf9P : Page
    {
        public PageTourechaf9P(UC_Tourechaf9PViewModel viewModel, bool isPied)
        {
            InitializeComponent();
            DataContext = viewModel;
            panelPied.Visibility = isPied ? Visibility.Visible : Visibility.Collapsed;
            panelTete.Visibility = isPied ? Visibility.Collapsed : Visibility.Visible;
        }
    }
}
