/*
 * Page whose XAML binds to the PageOptionViewModel given to its constructor, set as its
 * DataContext.
 */
using ALRERIA.ViewModels.TourechafIsolee;

namespace ALRERIA.Views.TourechafIsolee
{
    /// <summary>
    /// Logique d'interaction pour PageOption.xaml
    /// </summary>
    public partial class PageOption : System.Windows.Controls.Page
    {
        public PageOption(PageOptionViewModel viewModel)
        {
            InitializeComponent();
            DataContext = viewModel;
        }


    }
}
