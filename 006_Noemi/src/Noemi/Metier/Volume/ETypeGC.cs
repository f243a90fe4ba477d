namespace Noemi.Metier.Volume
{
    /// <summary>
    /// Guard-rail types by their idTypeGC (the GC list of the Volume form: moise/assembly, EPI,
    /// Presto, MDS). Presto's full panels enclose the deck: that is the "coffrant" type.
    /// </summary>
    public enum ETypeGC
    {
        COFFRANT = 2
    }
}
