namespace Noemi.Metier.Interfaces.TourechafIsolee
{
    /// <summary>
    /// Jack settings at one leg of the tower. The fork base and the foot are given either as
    /// altitudes or as offsets from the general levels: calculDecalage derives the offsets from the
    /// altitudes, calculAltitude the altitudes from the offsets.
    /// </summary>
    public interface IReglageVerins
    {
        bool FourcheVerticale { get; set; }
        double AltitudeFondDeFourche { get; set; }
        double AltitudeFondDeFourcheGeneral { get; set; }
        double AltitudePied { get; set; }
        double AltitudePiedGeneral { get; set; }
        double DecalageFourche { get; set; }
        double DecalagePied { get; set; }

        void calculDecalage();
        void calculAltitude();
    }
}
