/*
 * Builds the foot-level variant of the four-cylinder panel, where each corner has an altimetry
 * control and an offset control, plus a legend. Every control and the legend's two text elements
 * take the shared UC_ReglageVerin4PViewModel. In each control, the two value elements are then
 * rebound to the corner's own child view model. Both controls of a corner therefore bind to the
 * same per-corner object.
 */
using ALRERIA.ViewModels.TourechafIsolee;
using System.Windows;
using System.Windows.Controls;

namespace ALRERIA.Views.TourechafIsolee
{
    /// <summary>
    /// Logique d'interaction pour UC_ReglageVerin4PPied.xaml
    /// </summary>
    public partial class UC_ReglageVerin4PPied : UserControl
    {
        public UC_ReglageVerin4PPied(UC_ReglageVerin4PViewModel uC_ReglageVerin4PViewModel)
        {
            InitializeComponent();
            DataContext = uC_ReglageVerin4PViewModel;

            // These are set locally, so the legend's text elements keep the parent view model
            // whatever DataContext the legend control itself receives.
            reglageVerinLegende.textBlockHaut.DataContext = uC_ReglageVerin4PViewModel;
            reglageVerinLegende.textBlockBas.DataContext = uC_ReglageVerin4PViewModel;

            // The control gets the parent view model, then its two inner elements get the corner
            // one. A locally set DataContext on a child always wins over the inherited value, so
            // the order of these lines does not matter.
            ReglageVerinArriereGaucheAltimetrie.DataContext = uC_ReglageVerin4PViewModel;
            // Rear-left maps to ReglageVerinsHautGaucheViewModel; throughout, rear controls use
            // the Haut view models and front controls use the Bas ones.
            ReglageVerinArriereGaucheAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsHautGaucheViewModel;
            ReglageVerinArriereGaucheAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsHautGaucheViewModel;

            // This uses the same corner view model as the altimetry control above.
            // textBoxAltimetrie there and textBlockAltimetrie here therefore target one object.
            ReglageVerinArriereGaucheDecalage.DataContext = uC_ReglageVerin4PViewModel;
            ReglageVerinArriereGaucheDecalage.textBoxDecalage.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsHautGaucheViewModel;
            ReglageVerinArriereGaucheDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsHautGaucheViewModel;

            ReglageVerinArriereDroiteAltimetrie.DataContext = uC_ReglageVerin4PViewModel;
            ReglageVerinArriereDroiteAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsHautDroiteViewModel;
            ReglageVerinArriereDroiteAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsHautDroiteViewModel;

            ReglageVerinArriereDroiteDecalage.DataContext = uC_ReglageVerin4PViewModel;
            ReglageVerinArriereDroiteDecalage.textBoxDecalage.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsHautDroiteViewModel;
            ReglageVerinArriereDroiteDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsHautDroiteViewModel;

            ReglageVerinAvantGaucheAltimetrie.DataContext = uC_ReglageVerin4PViewModel;
            ReglageVerinAvantGaucheAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsBasGaucheViewModel;
            ReglageVerinAvantGaucheAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsBasGaucheViewModel;
            
            ReglageVerinAvantGaucheDecalage.DataContext = uC_ReglageVerin4PViewModel;
            ReglageVerinAvantGaucheDecalage.textBoxDecalage.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsBasGaucheViewModel;
            ReglageVerinAvantGaucheDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsBasGaucheViewModel;
            
            ReglageVerinAvantDroiteAltimetrie.DataContext = uC_ReglageVerin4PViewModel;
            // These are assigned in the opposite order to the other corners, which has no effect
            // because each assignment targets a different element.
            ReglageVerinAvantDroiteAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsBasDroiteViewModel;
            ReglageVerinAvantDroiteAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsBasDroiteViewModel;
            
            ReglageVerinAvantDroiteDecalage.DataContext = uC_ReglageVerin4PViewModel;
            ReglageVerinAvantDroiteDecalage.textBoxDecalage.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsBasDroiteViewModel;
            ReglageVerinAvantDroiteDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsBasDroiteViewModel;
        }
    }
}
