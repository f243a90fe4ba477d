namespace Noemi.Metier.Interfaces.TourechafIsolee
{
    /// <summary>
    /// Structure type selected for the isolated tower; the jack page shifts its drawing for
    /// SIMPLE_LONGXLAT.
    /// </summary>
    public enum TypeStructure
    {
        SIMPLE_LONGXLAT
    }
}
