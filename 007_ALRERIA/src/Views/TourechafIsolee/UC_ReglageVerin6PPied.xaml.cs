/*
 * Builds a foot-side jack adjustment view whose child controls all read from one shared
 * UC_ReglageVerin6PViewModel. The root and the two legend text blocks bind to that shared view
 * model. Each of six jack positions gets an Altimetrie control and a Decalage control, and each
 * control's text box and companion text block are pinned to that position's own sub view model.
 * Rear positions map to the Haut* sub view models and front positions to the Bas* ones. As a
 * result, the Decalage box of one control and the Decalage block of its partner control read the
 * same object.
 */
using ALRERIA.ViewModels.TourechafIsolee;
using System.Windows.Controls;

namespace ALRERIA.Views.TourechafIsolee
{
    /// <summary>
    /// Logique d'interaction pour UC_ReglageVerin6PPied.xaml
    /// </summary>
    public partial class UC_ReglageVerin6PPied : UserControl
    {
        /// <summary>
        /// A null argument is not rejected here: DataContext becomes null, and the first access to
        /// a sub view model property then throws NullReferenceException.
        /// </summary>
        public UC_ReglageVerin6PPied(UC_ReglageVerin6PViewModel uC_ReglageVerin6PViewModel)
        {
            // Must run first, because the named child controls and their inner text elements only
            // exist once InitializeComponent has built the tree.
            InitializeComponent();
            DataContext = uC_ReglageVerin6PViewModel;
            // A locally set DataContext takes precedence over an inherited one, so these legend
            // blocks stay on the shared view model whatever DataContext the legend control itself
            // ends up with.
            reglageVerinLegende.textBlockHaut.DataContext = uC_ReglageVerin6PViewModel;
            reglageVerinLegende.textBlockBas.DataContext = uC_ReglageVerin6PViewModel;
            // Each position repeats one pattern: the outer control goes on the shared view model,
            // then its text box and opposite-quantity text block go on the per-jack view model.
            // The inner values are local assignments, so the outer assignment never overwrites
            // them and the line order within a position does not matter.
            ReglageVerinArriereGaucheAltimetrie.DataContext = uC_ReglageVerin6PViewModel;
            ReglageVerinArriereGaucheAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsHautGaucheViewModel;
            ReglageVerinArriereGaucheAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsHautGaucheViewModel;
            ReglageVerinArriereGaucheDecalage.DataContext = uC_ReglageVerin6PViewModel;
            ReglageVerinArriereGaucheDecalage.textBoxDecalage.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsHautGaucheViewModel;
            ReglageVerinArriereGaucheDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsHautGaucheViewModel;
            ReglageVerinArriereMilieuAltimetrie.DataContext = uC_ReglageVerin6PViewModel;
            ReglageVerinArriereMilieuAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsHautMilieuViewModel;
            ReglageVerinArriereMilieuAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsHautMilieuViewModel;
            ReglageVerinArriereMilieuDecalage.DataContext = uC_ReglageVerin6PViewModel;
            ReglageVerinArriereMilieuDecalage.textBoxDecalage.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsHautMilieuViewModel;
            ReglageVerinArriereMilieuDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsHautMilieuViewModel;
            ReglageVerinArriereDroiteAltimetrie.DataContext = uC_ReglageVerin6PViewModel;
            ReglageVerinArriereDroiteAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsHautDroiteViewModel;
            ReglageVerinArriereDroiteAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsHautDroiteViewModel;
            ReglageVerinArriereDroiteDecalage.DataContext = uC_ReglageVerin6PViewModel;
            ReglageVerinArriereDroiteDecalage.textBoxDecalage.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsHautDroiteViewModel;
            ReglageVerinArriereDroiteDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsHautDroiteViewModel;

            // Front row: the Avant controls take the Bas* sub view models, mirroring the
            // Arriere-to-Haut mapping above; swapping them would show another jack's values under
            // a front position.
            ReglageVerinAvantGaucheAltimetrie.DataContext = uC_ReglageVerin6PViewModel;
            ReglageVerinAvantGaucheAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsBasGaucheViewModel;
            ReglageVerinAvantGaucheAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsBasGaucheViewModel;
            ReglageVerinAvantGaucheDecalage.DataContext = uC_ReglageVerin6PViewModel;
            ReglageVerinAvantGaucheDecalage.textBoxDecalage.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsBasGaucheViewModel;
            ReglageVerinAvantGaucheDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsBasGaucheViewModel;
            ReglageVerinAvantMilieuAltimetrie.DataContext = uC_ReglageVerin6PViewModel;
            ReglageVerinAvantMilieuAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsBasMilieuViewModel;
            ReglageVerinAvantMilieuAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsBasMilieuViewModel;
            ReglageVerinAvantMilieuDecalage.DataContext = uC_ReglageVerin6PViewModel;
            ReglageVerinAvantMilieuDecalage.textBoxDecalage.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsBasMilieuViewModel;
            ReglageVerinAvantMilieuDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsBasMilieuViewModel;
            ReglageVerinAvantDroiteAltimetrie.DataContext = uC_ReglageVerin6PViewModel;
            // The block is assigned before the box here, unlike the other positions; both are
            // independent local assignments, so the result is the same.
            ReglageVerinAvantDroiteAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsBasDroiteViewModel;
            ReglageVerinAvantDroiteAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsBasDroiteViewModel;
            ReglageVerinAvantDroiteDecalage.DataContext = uC_ReglageVerin6PViewModel;
            ReglageVerinAvantDroiteDecalage.textBoxDecalage.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsBasDroiteViewModel;
            ReglageVerinAvantDroiteDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsBasDroiteViewModel;
        }
    }
}
