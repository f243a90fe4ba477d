/*
 * Page that adjusts the layout of the pageToecPied and pageToecTete elements around its view
 * model. The constructor sets DataContext, calls initDessin and offsets both elements for one
 * structure type. The Loaded handler can then override those margins, depending on the pied
 * content.
 */
using ALRERIA.ViewModels.TourechafIsolee;
using System.Windows;
using System.Windows.Controls;

namespace ALRERIA.Views.TourechafIsolee
{
    /// <summary>
    /// Logique d'interaction pour PageReglageFourche.xaml
    /// </summary>
    public partial class PageReglageFourche : Page
    {
        PageReglageFourcheViewModel vueModele;
        public PageReglageFourche(PageReglageFourcheViewModel viewModel)
        {
            InitializeComponent();
            vueModele = viewModel;
            DataContext = viewModel;
            // Runs after DataContext is set and before TypeSelectionnee is read below.
            vueModele.initDessin();

            // For SIMPLE_LONGXLAT, both elements shift 20 left and 18 up.
            if(vueModele.TypeSelectionnee == Noemi.Metier.Interfaces.TourechafIsolee.TypeStructure.SIMPLE_LONGXLAT)
            {
                pageToecPied.Margin = new Thickness(-20, -18.0, 0, 0);
                pageToecTete.Margin = new Thickness(-20, -18.0, 0, 0);
            }

        }

        private void Page_Loaded(object sender, RoutedEventArgs e)
        {
            // Loaded fires after the constructor, so these margins (-20, -10, 0, 10) replace any
            // set there, including the SIMPLE_LONGXLAT offset.
            if (vueModele.CurrentPageToecPied is UC_ReglageVerin9PPied) 
            {
                pageToecPied.Margin = new Thickness(-20, -10, 0, 10);
                pageToecTete.Margin = new Thickness(-20, -10, 0, 10);
            }
            
        }
        private void modif_Click(object sender, RoutedEventArgs e)
        {
        }
    }
}
