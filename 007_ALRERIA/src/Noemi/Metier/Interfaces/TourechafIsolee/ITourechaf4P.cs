namespace Noemi.Metier.Interfaces.TourechafIsolee
{
    /// <summary>
    /// Four-leg tower: one bay of Largeur by Hauteur, with a frame on each side at the foot and at
    /// the head.
    /// </summary>
    public interface ITourechaf4P : ITourechaf
    {
        double Largeur { get; set; }
        double Hauteur { get; set; }

        ICadre CadreArriereEnPied { get; }
        ICadre CadreAvantEnPied { get; }
        ICadre CadreGaucheEnPied { get; }
        ICadre CadreDroiteEnPied { get; }
        ICadre CadreArriereEnTete { get; }
        ICadre CadreAvantEnTete { get; }
        ICadre CadreGaucheEnTete { get; }
        ICadre CadreDroiteEnTete { get; }
    }
}
