/*
 * Wires a nine-position jack-setting view to its view model. The whole control and each position's
 * altimetry and offset child controls get the parent view model, while each position's fork and
 * the named text elements inside those children get one per-position sub-view-model. The nine
 * positions form a three-by-three grid: Arriere rows take the Haut sub-view-models, Milieu rows
 * the Milieu ones and Avant rows the Bas ones. All wiring happens once, in the constructor, and
 * nothing else is defined in this part of the class.
 */
using ALRERIA.ViewModels.TourechafIsolee;
using System.Windows.Controls;

namespace ALRERIA.Views.TourechafIsolee
{
    /// <summary>
    /// Logique d'interaction pour UC_ReglageVerin9PTete.xaml
    /// </summary>
    public partial class UC_ReglageVerin9PTete : UserControl
    {
        #region constructeur
        /// <summary>
        /// Each assignment reads a sub-view-model property at construction time and stores the
        /// object itself, not a binding. If the parent view model later swaps one of its nine
        /// sub-view-models, the view keeps pointing at the old one. A null argument fails with a
        /// NullReferenceException at the first sub-view-model read, after the control's own
        /// DataContext has already been set.
        /// </summary>
        public UC_ReglageVerin9PTete(UC_ReglageVerin9PViewModel uC_ReglageVerin9PViewModel)
        {
            // Must run first: it builds the XAML tree and fills the named fields used below, which
            // are null until then.
            InitializeComponent();

            // Elements without a DataContext of their own inherit this one, so any binding in the
            // XAML outside the nine positions resolves against the parent view model.
            this.DataContext = uC_ReglageVerin9PViewModel;

            // Arriere maps to Haut here, so the rear-left fork shows the top-left sub-view-model.
            // Each position block follows the same pattern: fork, then altimetry child, then
            // offset child, seven assignments in all.
            FourcheArriereGauche.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautGaucheViewModel;

            // The child control itself is given the parent view model, so its other inner elements
            // inherit that. The two inner elements set on the next lines are pointed at the
            // per-position settings instead, because an explicit DataContext on an element takes
            // priority over the inherited one.
            ReglageVerinArriereGaucheAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinArriereGaucheAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautGaucheViewModel;
            ReglageVerinArriereGaucheAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautGaucheViewModel;

            // The offset child mirrors the altimetry child with the roles swapped: its text box is
            // textBoxDecalage and its text block is textBlockAltimetrie, so each child edits one
            // value and shows the other.
            ReglageVerinArriereGaucheDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinArriereGaucheDecalage.textBoxDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautGaucheViewModel;
            ReglageVerinArriereGaucheDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautGaucheViewModel;

            // Middle of the rear row, bound to the Haut middle settings.
            FourcheArriereMilieu.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautMilieuViewModel;

            ReglageVerinArriereMilieuAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinArriereMilieuAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautMilieuViewModel;
            ReglageVerinArriereMilieuAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautMilieuViewModel;

            ReglageVerinArriereMilieuDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinArriereMilieuDecalage.textBoxDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautMilieuViewModel;
            ReglageVerinArriereMilieuDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautMilieuViewModel;

            FourcheArriereDroite.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautDroiteViewModel;

            ReglageVerinArriereDroiteAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinArriereDroiteAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautDroiteViewModel;
            ReglageVerinArriereDroiteAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautDroiteViewModel;

            ReglageVerinArriereDroiteDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinArriereDroiteDecalage.textBoxDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautDroiteViewModel;
            ReglageVerinArriereDroiteDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsHautDroiteViewModel;

            // The middle row starts here and uses the Milieu sub-view-models for left, centre and
            // right.
            FourcheMilieuGauche.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuGaucheViewModel;

            ReglageVerinMilieuGaucheAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinMilieuGaucheAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuGaucheViewModel;
            ReglageVerinMilieuGaucheAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuGaucheViewModel;

            ReglageVerinMilieuGaucheDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinMilieuGaucheDecalage.textBoxDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuGaucheViewModel;
            ReglageVerinMilieuGaucheDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuGaucheViewModel;

            FourcheMilieuMilieu.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuMilieuViewModel;

            ReglageVerinMilieuMilieuAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinMilieuMilieuAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuMilieuViewModel;
            ReglageVerinMilieuMilieuAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuMilieuViewModel;

            ReglageVerinMilieuMilieuDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinMilieuMilieuDecalage.textBoxDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuMilieuViewModel;
            ReglageVerinMilieuMilieuDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuMilieuViewModel;

            FourcheMilieuDroite.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuDroiteViewModel;

            ReglageVerinMilieuDroiteAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinMilieuDroiteAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuDroiteViewModel;
            ReglageVerinMilieuDroiteAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuDroiteViewModel;

            ReglageVerinMilieuDroiteDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinMilieuDroiteDecalage.textBoxDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuDroiteViewModel;
            ReglageVerinMilieuDroiteDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsMilieuDroiteViewModel;

            // Avant maps to Bas: the front row uses the bottom sub-view-models.
            FourcheAvantGauche.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasGaucheViewModel;

            ReglageVerinAvantGaucheAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinAvantGaucheAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasGaucheViewModel;
            ReglageVerinAvantGaucheAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasGaucheViewModel;

            ReglageVerinAvantGaucheDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinAvantGaucheDecalage.textBoxDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasGaucheViewModel;
            ReglageVerinAvantGaucheDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasGaucheViewModel;

            FourcheAvantMilieu.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasMilieuViewModel;

            ReglageVerinAvantMilieuAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinAvantMilieuAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasMilieuViewModel;
            ReglageVerinAvantMilieuAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasMilieuViewModel;

            ReglageVerinAvantMilieuDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinAvantMilieuDecalage.textBoxDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasMilieuViewModel;
            ReglageVerinAvantMilieuDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasMilieuViewModel;

            FourcheAvantDroite.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasDroiteViewModel;

            ReglageVerinAvantDroiteAltimetrie.DataContext = uC_ReglageVerin9PViewModel;
            // The text block is assigned before the text box here, unlike at the other positions.
            // The two assignments are independent, so the order has no effect.
            ReglageVerinAvantDroiteAltimetrie.textBlockDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasDroiteViewModel;
            ReglageVerinAvantDroiteAltimetrie.textBoxAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasDroiteViewModel;

            ReglageVerinAvantDroiteDecalage.DataContext = uC_ReglageVerin9PViewModel;
            ReglageVerinAvantDroiteDecalage.textBoxDecalage.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasDroiteViewModel;
            // Last of the nine positions. An added position would need the same seven assignments
            // with its own sub-view-model.
            ReglageVerinAvantDroiteDecalage.textBlockAltimetrie.DataContext = uC_ReglageVerin9PViewModel.ReglageVerinsBasDroiteViewModel;
        }
        #endregion
    }
}
