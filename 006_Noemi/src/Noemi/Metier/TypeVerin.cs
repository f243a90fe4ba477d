namespace Noemi.Metier
{
    /// <summary>
    /// idInt of the foot jacks of S_BibVerin used by name.
    /// </summary>
    public enum TypeVerinPied
    {
        // TOEC-base, the fixed base the PRE calculation always takes.
        Printemps = 1
    }

    /// <summary>
    /// idInt of the head jacks of S_BibVerin used by name.
    /// </summary>
    public enum TypeVerinTete
    {
        // TE-VTP+F4E, the jack with a four-way fork.
        EdificeFourche = 1
    }
}
