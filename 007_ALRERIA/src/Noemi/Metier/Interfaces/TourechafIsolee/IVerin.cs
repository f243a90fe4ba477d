namespace Noemi.Metier.Interfaces.TourechafIsolee
{
    /// <summary>
    /// A screw jack of the isolated tower (foot or head). min and max are its adjustment range and
    /// longueur its length, in metres; code is the article code. Written from the view models'
    /// calls and the main program's Verin class (Metier/Verin.cs), which has the same members.
    /// </summary>
    public interface IVerin
    {
        string nom { get; set; }
        float min { get; set; }
        float max { get; set; }
        float longueur { get; set; }
        string code { get; set; }
    }
}
