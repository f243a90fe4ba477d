/*
 * Builds the six-cylinder adjustment panel, with an altimetry control and an offset control at
 * each of six positions: rear and front, by left, middle and right. Unlike the four-cylinder
 * views, every control gets the whole UC_ReglageVerin6PViewModel and no inner element is rebound.
 * All their bindings therefore resolve against that single view model.
 */
using System.Windows;
using System.Windows.Controls;
using ALRERIA.ViewModels.TourechafIsolee;

namespace ALRERIA.Views.TourechafIsolee
{
    /// <summary>
    /// Logique d'interaction pour UC_ReglageVerin6P.xaml
    /// </summary>
    public partial class UC_ReglageVerin6P : UserControl
    {
        public UC_ReglageVerin6P(UC_ReglageVerin6PViewModel uC_ReglageVerin6PViewModel)
        {
            InitializeComponent();
            DataContext = uC_ReglageVerin6PViewModel;

            // All twelve controls share one DataContext, so any distinction between positions must
            // come from the bindings inside each control, not from the context set here.
            ReglageVerinArriereGaucheAltimetrie.DataContext = uC_ReglageVerin6PViewModel;
            ReglageVerinArriereGaucheDecalage.DataContext = uC_ReglageVerin6PViewModel;

            ReglageVerinArriereMilieuAltimetrie.DataContext = uC_ReglageVerin6PViewModel;
            ReglageVerinArriereMilieuDecalage.DataContext = uC_ReglageVerin6PViewModel;

            ReglageVerinArriereDroiteAltimetrie.DataContext = uC_ReglageVerin6PViewModel;
            ReglageVerinArriereDroiteDecalage.DataContext = uC_ReglageVerin6PViewModel;

            ReglageVerinAvantGaucheAltimetrie.DataContext = uC_ReglageVerin6PViewModel;
            ReglageVerinAvantGaucheDecalage.DataContext = uC_ReglageVerin6PViewModel;

            ReglageVerinAvantMilieuAltimetrie.DataContext = uC_ReglageVerin6PViewModel;
            ReglageVerinAvantMilieuDecalage.DataContext = uC_ReglageVerin6PViewModel;

            ReglageVerinAvantDroiteAltimetrie.DataContext = uC_ReglageVerin6PViewModel;
            ReglageVerinAvantDroiteDecalage.DataContext = uC_ReglageVerin6PViewModel;
        }
    }
}
