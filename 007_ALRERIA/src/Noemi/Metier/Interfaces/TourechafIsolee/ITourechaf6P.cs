namespace Noemi.Metier.Interfaces.TourechafIsolee
{
    /// <summary>
    /// Six-leg tower: two bays (left and right) of one height, with a middle row of jacks and a
    /// frame on each side of each bay at the foot and at the head.
    /// </summary>
    public interface ITourechaf6P : ITourechaf
    {
        double LargeurGauche { get; set; }
        double LargeurDroite { get; set; }
        double Hauteur { get; set; }

        IReglageVerins ReglageVerinsHautMilieu { get; set; }
        IReglageVerins ReglageVerinsBasMilieu { get; set; }

        ICadre NiveauGaucheCadreArriereEnPied { get; }
        ICadre NiveauGaucheCadreAvantEnPied { get; }
        ICadre NiveauGaucheCadreGaucheEnPied { get; }
        ICadre NiveauGaucheCadreDroiteEnPied { get; }
        ICadre NiveauGaucheCadreArriereEnTete { get; }
        ICadre NiveauGaucheCadreAvantEnTete { get; }
        ICadre NiveauGaucheCadreGaucheEnTete { get; }
        ICadre NiveauGaucheCadreDroiteEnTete { get; }
        ICadre NiveauDroiteCadreArriereEnPied { get; }
        ICadre NiveauDroiteCadreAvantEnPied { get; }
        ICadre NiveauDroiteCadreGaucheEnPied { get; }
        ICadre NiveauDroiteCadreDroiteEnPied { get; }
        ICadre NiveauDroiteCadreArriereEnTete { get; }
        ICadre NiveauDroiteCadreAvantEnTete { get; }
        ICadre NiveauDroiteCadreGaucheEnTete { get; }
        ICadre NiveauDroiteCadreDroiteEnTete { get; }
    }
}
