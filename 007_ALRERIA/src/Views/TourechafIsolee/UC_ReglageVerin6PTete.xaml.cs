/*
 * Builds a head-side jack adjustment view bound to one shared UC_ReglageVerin6PViewModel. Six
 * Fourche controls are each bound wholesale to one per-jack sub view model. Each position also
 * gets an Altimetrie control and a Decalage control that sit on the shared view model, with their
 * text box and companion text block pinned to that position's sub view model. Rear positions use
 * the Haut* sub view models and front positions the Bas* ones. So for any one position, the
 * Fourche, both boxes and both blocks read the same object.
 */
using ALRERIA.ViewModels.TourechafIsolee;
using ALRERIA.Views;
using System.Windows;
using System.Windows.Controls;

namespace ALRERIA.Views.TourechafIsolee
{
    /// <summary>
    /// Logique d'interaction pour UC_ReglageVerin6PTete.xaml
    /// </summary>
    public partial class UC_ReglageVerin6PTete : UserControl
    {
        /// <summary>
        /// A null argument leaves DataContext null and then throws NullReferenceException at the
        /// first sub view model property read below.
        /// </summary>
        public UC_ReglageVerin6PTete(UC_ReglageVerin6PViewModel uC_ReglageVerin6PViewModel)
        {
            // Must precede every assignment, since the Fourche and ReglageVerin fields are only
            // populated by InitializeComponent.
            InitializeComponent();
            DataContext = uC_ReglageVerin6PViewModel;
            // Each Fourche control gets no inner assignments, so elements inside it inherit the
            // per-jack view model rather than the shared one and bind against per-jack properties.
            FourcheArriereGauche.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsHautGaucheViewModel;
            FourcheArriereMilieu.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsHautMilieuViewModel;
            FourcheArriereDroite.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsHautDroiteViewModel;
            FourcheAvantGauche.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsBasGaucheViewModel;
            FourcheAvantMilieu.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsBasMilieuViewModel;
            FourcheAvantDroite.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsBasDroiteViewModel;
            // Same pattern as for every position: the outer control is on the shared view model,
            // and its box and block are on the per-jack one. Local values beat inherited ones, so
            // the outer assignment does not undo the inner ones.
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

            // Front row: the Avant controls map to the Bas* sub view models, matching the Fourche
            // mapping above, so a position's fork and text fields stay on the same jack.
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
            // The block precedes the box here; the two assignments are independent, so this
            // ordering has no effect.
            ReglageVerinAvantDroiteAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsBasDroiteViewModel;
            ReglageVerinAvantDroiteAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsBasDroiteViewModel;
            ReglageVerinAvantDroiteDecalage.DataContext = uC_ReglageVerin6PViewModel;
            ReglageVerinAvantDroiteDecalage.textBoxDecalage.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsBasDroiteViewModel;
            ReglageVerinAvantDroiteDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin6PViewModel.ReglageVerinsBasDroiteViewModel;
        }
    }
}
