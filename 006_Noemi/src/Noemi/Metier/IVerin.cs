namespace Noemi.Metier
{
    /// <summary>
    /// A foot or head jack of the jack library (S_BibVerin): its id and its adjustment range.
    /// </summary>
    public interface IVerin
    {
        int idInt { get; set; }
        string id { get; set; }
        string nom { get; set; }
        float min { get; set; }
        float max { get; set; }
        float longueur { get; set; }
        float course { get; }
    }
}
