namespace Noemi.Presentation.TaldaNor
{
    /// <summary>
    /// Positions of the neighbouring meshes in InfoMaille.tMaille, as getMailleVoisine fills it
    /// (clockwise from the top-left corner: 0 top-left, 1 top, 2 top-right, 3 right, 4
    /// bottom-right, 5 bottom, 6 bottom-left, 7 left).
    /// </summary>
    public static class eloc
    {
        public const int HAUT = 1;
        public const int DROITE = 3;
        public const int BAS = 5;
        public const int GAUCHE = 7;
    }
}
