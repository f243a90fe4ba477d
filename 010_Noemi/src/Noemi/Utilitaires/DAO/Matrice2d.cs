/*
 * Keeps two X and two Y float values, passed to its constructor, in private fields; the class has
 * no access modifier, so it is internal to the assembly.
 */
namespace Noemi.Utilitaires.DAO
{
    class Matrice2d
    {
        private float X1;
        private float X2;
        private float Y1;
        private float Y2;

        /// <summary>
        /// Fonction Principal de la matrice 2D
        /// </summary>
        public Matrice2d(float X1, float X2, float Y1, float Y2)
        {
            this.X1 = X1;
            this.X2 = X2;
            this.Y1 = Y1;
            this.Y2 = Y2;

        }
    
    }

}
