namespace Noemi.Metier
{
    /// <summary>
    /// Collar types of the Talsavik form's collar list (index = idTypeCollier).
    /// </summary>
    public enum typeCollierEnum
    {
        NONE = 0,
        // "Collier fixe": steel half-collar
        ACIER = 1,
        // "Collier Talsavik": aluminium collar
        ALU = 2
    }

    /// <summary>
    /// Tie types of the Talsavik form's tie list (index = idTypeAmarrage): none, 0.40 m rail,
    /// 1 m rail, 0.50 m clevis.
    /// </summary>
    public enum typeAmarrageEnum
    {
        AUCUN = 0,
        USI_LARGE = 1,
        UI_LARGE = 2,
        CHAPE_0_50M = 3
    }
}
