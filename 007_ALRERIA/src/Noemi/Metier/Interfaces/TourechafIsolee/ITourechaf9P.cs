/*
 * Declares the nine-leg tower: two widths and two heights for its four bays, five jack settings on
 * top of the four corner ones it inherits, and thirty-two frames, eight per bay.
 */
namespace Noemi.Metier.Interfaces.TourechafIsolee
{
    /// <summary>
    /// Nine-leg tower: two by two bays, a three by three grid of jacks, and a frame on each side
    /// of each bay at the foot and at the head.
    /// </summary>
    public interface ITourechaf9P : ITourechaf
    {
        /// <summary>
        /// The two widths and the two heights each split the tower into two bays along their axis,
        /// which gives four bays in all.
        /// </summary>
        double LargeurGauche { get; set; }
        double LargeurDroite { get; set; }
        double HauteurHaut { get; set; }
        double HauteurBas { get; set; }

        /// <summary>
        /// These five, together with the four corner settings from ITourechaf, make the three by
        /// three grid of nine legs. They cover the middle of the top and bottom rows and the whole
        /// middle row.
        /// </summary>
        IReglageVerins ReglageVerinsHautMilieu { get; set; }
        IReglageVerins ReglageVerinsBasMilieu { get; set; }
        IReglageVerins ReglageVerinsMilieuGauche { get; set; }
        IReglageVerins ReglageVerinsMilieuMilieu { get; set; }
        IReglageVerins ReglageVerinsMilieuDroite { get; set; }

        /// <summary>
        /// Each bay name combines Avant or Arriere with Gauche or Droite. Every bay lists its
        /// frames in the order back, front, left, right at the foot, then the same four at the
        /// head. The frames are exposed read-only, but IsCadreEntree on each one stays settable.
        /// </summary>
        ICadre NiveauAvantGaucheCadreArriereEnPied { get; }
        ICadre NiveauAvantGaucheCadreAvantEnPied { get; }
        ICadre NiveauAvantGaucheCadreGaucheEnPied { get; }
        ICadre NiveauAvantGaucheCadreDroiteEnPied { get; }
        ICadre NiveauAvantGaucheCadreArriereEnTete { get; }
        ICadre NiveauAvantGaucheCadreAvantEnTete { get; }
        ICadre NiveauAvantGaucheCadreGaucheEnTete { get; }
        ICadre NiveauAvantGaucheCadreDroiteEnTete { get; }
        ICadre NiveauAvantDroiteCadreArriereEnPied { get; }
        ICadre NiveauAvantDroiteCadreAvantEnPied { get; }
        ICadre NiveauAvantDroiteCadreGaucheEnPied { get; }
        ICadre NiveauAvantDroiteCadreDroiteEnPied { get; }
        ICadre NiveauAvantDroiteCadreArriereEnTete { get; }
        ICadre NiveauAvantDroiteCadreAvantEnTete { get; }
        ICadre NiveauAvantDroiteCadreGaucheEnTete { get; }
        ICadre NiveauAvantDroiteCadreDroiteEnTete { get; }
        ICadre NiveauArriereGaucheCadreArriereEnPied { get; }
        ICadre NiveauArriereGaucheCadreAvantEnPied { get; }
        ICadre NiveauArriereGaucheCadreGaucheEnPied { get; }
        ICadre NiveauArriereGaucheCadreDroiteEnPied { get; }
        ICadre NiveauArriereGaucheCadreArriereEnTete { get; }
        ICadre NiveauArriereGaucheCadreAvantEnTete { get; }
        ICadre NiveauArriereGaucheCadreGaucheEnTete { get; }
        ICadre NiveauArriereGaucheCadreDroiteEnTete { get; }
        ICadre NiveauArriereDroiteCadreArriereEnPied { get; }
        ICadre NiveauArriereDroiteCadreAvantEnPied { get; }
        ICadre NiveauArriereDroiteCadreGaucheEnPied { get; }
        ICadre NiveauArriereDroiteCadreDroiteEnPied { get; }
        ICadre NiveauArriereDroiteCadreArriereEnTete { get; }
        ICadre NiveauArriereDroiteCadreAvantEnTete { get; }
        ICadre NiveauArriereDroiteCadreGaucheEnTete { get; }
        ICadre NiveauArriereDroiteCadreDroiteEnTete { get; }
    }
}
