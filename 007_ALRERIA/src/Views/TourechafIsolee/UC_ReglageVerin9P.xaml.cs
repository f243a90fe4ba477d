/*
 * Builds a nine-position jack adjustment view with every control bound to a single
 * UC_ReglageVerin9PViewModel. Positions are named by row (Arriere, Milieu, Avant) and column
 * (Gauche, Milieu, Droite), and each has an Altimetrie and a Decalage control. Unlike the
 * six-position views, no inner text element is re-pointed to a per-jack view model. Bindings
 * inside these controls therefore resolve against the shared view model unless the elements set
 * their own DataContext.
 */
using ALRERIA.ViewModels.TourechafIsolee;
using ALRERIA.Views.TourechafIsolee;
using System.Windows.Controls;

namespace ALRERIA.Views.TourechafIsolee
{
    /// <summary>
    /// Logique d'interaction pour UC_ReglageVerin9P.xaml
    /// </summary>
    public partial class UC_ReglageVerin9P : UserControl
    {
        /// <summary>
        /// A null argument is not rejected; it simply leaves the view and all eighteen child
        /// controls with a null DataContext.
        /// </summary>
        public UC_ReglageVerin9P(UC_ReglageVerin9PViewModel uC_ReglageVerin9PViewModel)
        {
            // Must come before the assignments, since the named controls are created by
            // InitializeComponent.
            InitializeComponent();
            DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinArriereGaucheAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinArriereGaucheDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinArriereMilieuAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinArriereMilieuDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinArriereDroiteAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinArriereDroiteDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinMilieuGaucheAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinMilieuGaucheDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinMilieuMilieuAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinMilieuMilieuDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinMilieuDroiteAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinMilieuDroiteDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinAvantGaucheAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinAvantGaucheDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinAvantMilieuAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinAvantMilieuDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinAvantDroiteAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinAvantDroiteDecalage.DataContext = uC_ReglageVerin9PViewModel;
        }
    }
}
