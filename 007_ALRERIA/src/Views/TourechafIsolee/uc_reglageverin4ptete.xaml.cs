/*
 * Builds the head-level variant of the four-cylinder panel, where each corner has a fork control
 * plus an altimetry control and an offset control. The constructor gives the shared
 * UC_ReglageVerin4PViewModel to the panel and to the altimetry and offset controls. It then
 * rebinds their two value elements to the corner's child view model. The fork controls instead
 * receive the corner view model as their own DataContext, so every element inside them binds to
 * that corner without per-element assignment.
 */
using System.Windows;
using System.Windows.Controls;
using ALRERIA.ViewModels.TourechafIsolee;

namespace ALRERIA.Views.TourechafIsolee
{
    /// <summary>
    /// Logique d'interaction pour UC_ReglageVerin4PTete.xaml
    /// </summary>
    public partial class UC_ReglageVerin4PTete : UserControl
    {
        public UC_ReglageVerin4PTete(UC_ReglageVerin4PViewModel uC_ReglageVerin4PViewModel)
        {
            // Has to come first so the named fork and adjustment controls exist before their
            // DataContext is set.
            InitializeComponent();
            DataContext = uC_ReglageVerin4PViewModel;

            // Unlike the adjustment controls, the whole fork control is bound to the corner view
            // model, so its inherited context gives no access to properties of the parent view
            // model.
            FourcheArriereGauche.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsHautGaucheViewModel;

            // The outer control keeps the parent view model for its own bindings. Only the two
            // elements below are redirected to the rear-left view model, the same one the fork
            // above uses.
            ReglageVerinArriereGaucheAltimetrie.DataContext = uC_ReglageVerin4PViewModel;
            ReglageVerinArriereGaucheAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsHautGaucheViewModel;
            ReglageVerinArriereGaucheAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsHautGaucheViewModel;

            ReglageVerinArriereGaucheDecalage.DataContext = uC_ReglageVerin4PViewModel;
            ReglageVerinArriereGaucheDecalage.textBoxDecalage.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsHautGaucheViewModel;
            ReglageVerinArriereGaucheDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsHautGaucheViewModel;

            FourcheArriereDroite.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsHautDroiteViewModel;

            ReglageVerinArriereDroiteAltimetrie.DataContext = uC_ReglageVerin4PViewModel;
            ReglageVerinArriereDroiteAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsHautDroiteViewModel;
            ReglageVerinArriereDroiteAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsHautDroiteViewModel;

            ReglageVerinArriereDroiteDecalage.DataContext = uC_ReglageVerin4PViewModel;
            ReglageVerinArriereDroiteDecalage.textBoxDecalage.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsHautDroiteViewModel;
            ReglageVerinArriereDroiteDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsHautDroiteViewModel;

            FourcheAvantGauche.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsBasGaucheViewModel;

            ReglageVerinAvantGaucheAltimetrie.DataContext = uC_ReglageVerin4PViewModel;
            ReglageVerinAvantGaucheAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsBasGaucheViewModel;
            ReglageVerinAvantGaucheAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsBasGaucheViewModel;

            ReglageVerinAvantGaucheDecalage.DataContext = uC_ReglageVerin4PViewModel;
            ReglageVerinAvantGaucheDecalage.textBoxDecalage.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsBasGaucheViewModel;
            ReglageVerinAvantGaucheDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsBasGaucheViewModel;

            // The front-right fork uses ReglageVerinsBasDroiteViewModel, matching the two
            // front-right controls below. For all three controls of a corner, front positions map
            // to Bas and rear positions to Haut.
            FourcheAvantDroite.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsBasDroiteViewModel;

            ReglageVerinAvantDroiteAltimetrie.DataContext = uC_ReglageVerin4PViewModel;
            ReglageVerinAvantDroiteAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsBasDroiteViewModel;
            ReglageVerinAvantDroiteAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsBasDroiteViewModel;

            ReglageVerinAvantDroiteDecalage.DataContext = uC_ReglageVerin4PViewModel;
            ReglageVerinAvantDroiteDecalage.textBoxDecalage.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsBasDroiteViewModel;
            ReglageVerinAvantDroiteDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsBasDroiteViewModel;
        }
    }
}
