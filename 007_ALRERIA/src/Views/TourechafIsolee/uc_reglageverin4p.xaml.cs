/*
 * Builds the four-cylinder panel that shows one offset control per corner, wiring each control's
 * data by hand. The constructor gives one UC_ReglageVerin4PViewModel to the panel and to every
 * corner control. It then replaces the DataContext of two inner elements in each control with that
 * corner's child view model. As a result, those two elements bind to per-corner data while the
 * rest of the control binds to the shared parent.
 */
using ALRERIA.ViewModels.TourechafIsolee;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ALRERIA.Views.TourechafIsolee
{
    /// <summary>
    /// Logique d'interaction pour UC_ReglageVerin4P.xaml
    /// </summary>
    public partial class UC_ReglageVerin4P : UserControl
    {
        public UC_ReglageVerin4P(UC_ReglageVerin4PViewModel uC_ReglageVerin4PViewModel)
        {
            // Must run first, because the named controls and their inner elements only exist once
            // the XAML is loaded; touching them earlier would throw a NullReferenceException.
            InitializeComponent();
            DataContext = uC_ReglageVerin4PViewModel;

            ReglageVerinArriereGaucheDecalage.DataContext = uC_ReglageVerin4PViewModel;
            // In this panel, rear positions take the Haut view models and front positions take the
            // Bas ones.
            ReglageVerinArriereGaucheDecalage.textBoxDecalage.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsHautGaucheViewModel;
            ReglageVerinArriereGaucheDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsHautGaucheViewModel;

            ReglageVerinArriereDroiteDecalage.DataContext = uC_ReglageVerin4PViewModel;
            ReglageVerinArriereDroiteDecalage.textBoxDecalage.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsHautDroiteViewModel;
            ReglageVerinArriereDroiteDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsHautDroiteViewModel;

            ReglageVerinAvantGaucheDecalage.DataContext = uC_ReglageVerin4PViewModel;
            ReglageVerinAvantGaucheDecalage.textBoxDecalage.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsBasGaucheViewModel;
            ReglageVerinAvantGaucheDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsBasGaucheViewModel;

            ReglageVerinAvantDroiteDecalage.DataContext = uC_ReglageVerin4PViewModel;
            ReglageVerinAvantDroiteDecalage.textBoxDecalage.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsBasDroiteViewModel;
            ReglageVerinAvantDroiteDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin4PViewModel.ReglageVerinsBasDroiteViewModel;
        }

        private void ReglageVerinArriereGaucheDecalage_PreviewTextInput(object sender, TextCompositionEventArgs e)
        {
            
        }
   
    }
}
