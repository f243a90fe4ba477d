/*
 * Sets up a WPF user control by handing one view model to the control and to its named child
 * controls. The constructor runs InitializeComponent, makes the whole view model the control's
 * DataContext, and then wires nine position groups (Arriere, Milieu and Avant rows, each with
 * Gauche, Milieu and Droite). Each group has an Altimetrie control and a Decalage control. Each of
 * those gets the whole view model, while its inner text box and text block get the sub-view-model
 * for that position. Nothing is kept after construction, and all bindings are fixed here.
 */
using System.Windows;
using System.Windows.Media.Animation;
using ALRERIA.ViewModels;
using ALRERIA.ViewModels.TourechafIsolee;
using ALRERIA.Views.TourechafIsolee;

namespace ALRERIA.Views.TourechafIsolee
{
    /// <summary>
    /// Logique d'interaction pour UC_ReglageVerin9PPied.xaml
    /// </summary>
    public partial class UC_ReglageVerin9PPied
    {
        /// <summary>
        /// A null argument fails with a NullReferenceException at the first sub-view-model lookup,
        /// after the control's own DataContext and a few child contexts have already been set to
        /// null.
        /// </summary>
        public UC_ReglageVerin9PPied(UC_ReglageVerin9PViewModel uC_ReglageVerin9PViewModel)
        {
            // This must run first, because the named child fields such as reglageVerinLegende are
            // only assigned when the XAML is loaded; any later line would dereference null without
            // it.
            InitializeComponent();

            // Descendants that have no local DataContext inherit this one, so bindings in the XAML
            // that set no context of their own resolve against the whole view model.
            DataContext = uC_ReglageVerin9PViewModel;
            // Setting the two legend text blocks explicitly makes them bind to the parent model
            // even if the legend control sets a different context of its own.
            reglageVerinLegende.textBlockHaut.DataContext = uC_ReglageVerin9PViewModel;
            reglageVerinLegende.textBlockBas.DataContext = uC_ReglageVerin9PViewModel;
            // The pattern from here on is three levels per control. The outer control gets the
            // whole model, so its other bindings see shared properties. Its value text box and its
            // companion text block get the per-position model, so each shows and edits that
            // position's own Altimetrie and Decalage.
            ReglageVerinArriereGaucheAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            // The Arriere row maps to the Haut sub-view-models; for example, this ArriereGauche
            // pair binds to ReglageVerinsHautGaucheViewModel.
            ReglageVerinArriereGaucheAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautGaucheViewModel;
            ReglageVerinArriereGaucheAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautGaucheViewModel;
            ReglageVerinArriereGaucheDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinArriereGaucheDecalage.textBoxDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautGaucheViewModel;
            ReglageVerinArriereGaucheDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautGaucheViewModel;

            // Same wiring for the Arriere row's centre position, using the HautMilieu sub-model.
            ReglageVerinArriereMilieuAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinArriereMilieuAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautMilieuViewModel;
            ReglageVerinArriereMilieuAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautMilieuViewModel;
            ReglageVerinArriereMilieuDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinArriereMilieuDecalage.textBoxDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautMilieuViewModel;
            ReglageVerinArriereMilieuDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautMilieuViewModel;

            ReglageVerinArriereDroiteAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinArriereDroiteAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautDroiteViewModel;
            ReglageVerinArriereDroiteAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautDroiteViewModel;
            ReglageVerinArriereDroiteDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinArriereDroiteDecalage.textBoxDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautDroiteViewModel;
            ReglageVerinArriereDroiteDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautDroiteViewModel;

            // The Milieu row maps to the Milieu sub-models, so MilieuGauche binds to
            // ReglageVerinsMilieuGaucheViewModel.
            ReglageVerinMilieuGaucheAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinMilieuGaucheAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuGaucheViewModel;
            ReglageVerinMilieuGaucheAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuGaucheViewModel;
            ReglageVerinMilieuGaucheDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinMilieuGaucheDecalage.textBoxDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuGaucheViewModel;
            ReglageVerinMilieuGaucheDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuGaucheViewModel;

            ReglageVerinMilieuMilieuAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinMilieuMilieuAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuMilieuViewModel;
            ReglageVerinMilieuMilieuAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuMilieuViewModel;
            ReglageVerinMilieuMilieuDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinMilieuMilieuDecalage.textBoxDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuMilieuViewModel;
            ReglageVerinMilieuMilieuDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuMilieuViewModel;

            ReglageVerinMilieuDroiteAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinMilieuDroiteAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuDroiteViewModel;
            ReglageVerinMilieuDroiteAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuDroiteViewModel;
            ReglageVerinMilieuDroiteDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinMilieuDroiteDecalage.textBoxDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuDroiteViewModel;
            ReglageVerinMilieuDroiteDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuDroiteViewModel;

            // The Avant row maps to the Bas sub-view-models, which is the reverse of the
            // Arriere-to-Haut pairing above.
            ReglageVerinAvantGaucheAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinAvantGaucheAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasGaucheViewModel;
            ReglageVerinAvantGaucheAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasGaucheViewModel;
            ReglageVerinAvantGaucheDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinAvantGaucheDecalage.textBoxDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasGaucheViewModel;
            ReglageVerinAvantGaucheDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasGaucheViewModel;

            ReglageVerinAvantMilieuAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinAvantMilieuAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasMilieuViewModel;
            ReglageVerinAvantMilieuAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasMilieuViewModel;
            ReglageVerinAvantMilieuDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinAvantMilieuDecalage.textBoxDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasMilieuViewModel;
            ReglageVerinAvantMilieuDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasMilieuViewModel;

            ReglageVerinAvantDroiteAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            // These two assignments come in the opposite order from the other groups. Each sets
            // its own local value, so the order has no effect on the result.
            ReglageVerinAvantDroiteAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasDroiteViewModel;
            ReglageVerinAvantDroiteAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasDroiteViewModel;
            // A local DataContext on a child takes precedence over the inherited one, so these
            // inner assignments hold whichever order the outer and inner lines run in.
            ReglageVerinAvantDroiteDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinAvantDroiteDecalage.textBoxDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasDroiteViewModel;
            ReglageVerinAvantDroiteDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasDroiteViewModel;

        }
    }
}
