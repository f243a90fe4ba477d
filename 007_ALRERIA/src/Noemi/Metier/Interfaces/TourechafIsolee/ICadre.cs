namespace Noemi.Metier.Interfaces.TourechafIsolee
{
    /// <summary>
    /// A frame on one side of a tower bay, at the foot or at the head: IsCadreEntree tells whether
    /// it is an entry frame.
    /// </summary>
    public interface ICadre
    {
        bool IsCadreEntree { get; set; }
    }
}
