/*
 * Page that sets the PageParametreViewModel passed to its constructor as DataContext for its XAML
 * bindings.
 */
using ALRERIA.ViewModels.TourechafIsolee;
using System.Windows.Controls;

namespace ALRERIA.Views.TourechafIsolee
{
    /// <summary>
    /// Logique d'interaction pour PageParametre.xaml
    /// </summary>
    public partial class PageParametre : Page
    {



        public PageParametre(PageParametreViewModel viewModel)
        {
            InitializeComponent();
            DataContext = viewModel;
        }

    }
}
