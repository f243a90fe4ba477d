/*
 * Window whose XAML bindings resolve against the PageFenetreListRatioVueModel passed to the
 * constructor, which becomes its DataContext.
 */
using ALRERIA.Interfaces.DescenteDeCharges;
using ALRERIA.ViewModels.DescenteDeCharges;
using System.Windows;

namespace ALRERIA.Views.DescenteDeCharges
{
    /// <summary>
    /// Logique d'interaction pour FenetreListRatio.xaml
    /// </summary>
    public partial class FenetreListRatio : Window
    {
        /// <summary>
        /// Typed reference to the same view model instance that is set as DataContext.
        /// </summary>
        PageFenetreListRatioVueModel vm;
        public FenetreListRatio(PageFenetreListRatioVueModel vueModel)
        {
            vm = vueModel;
            InitializeComponent();
            DataContext = vueModel;
        }
    }
}
