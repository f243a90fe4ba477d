namespace Noemi.Metier.Helicrab
{
    /// <summary>
    /// Helper class permettant de génerer des angles de rotation pour utiliser avec AutoCAD
    /// </summary>
    public class Angle
    {
        public int angleRotation;

        /// <summary>
        /// Constructeur par défaut de la classe Angle
        /// </summary>
        public Angle()
        {

        }

        /// <summary>
        /// Constructeur de la classe Angle
        /// </summary>
        /// <param name="angleDepart">angle de rotation de départ</param>
        public Angle(int angleDepart)
        {
            this.angleRotation = angleDepart;
        }

        /// <summary>
        /// Méthode de changement d'orientation d'un angle pour les niveaux Helicrab
        /// </summary>
        /// <param name="nbRotation">nb de rotation de 90°</param>
        public void tourner(int nbRotation)
        {
            // The angle is set from the rotation count, not added to the current angle; only one
            // 360 is removed, so 5 rotations give 450 - 360 = 90, while 9 give 810 - 360 = 450.
            this.angleRotation = nbRotation * 90;
            if (this.angleRotation >= 360)
            {
                this.angleRotation -= 360;
            }
        }

        /// <summary>
        /// Adds two angles and brings the sum below 360 by repeated subtraction; 270 + 180 gives
        /// 90. A negative sum is returned unchanged.
        /// </summary>
        public int addAngleRotation(int angleCourant, int angleAjout)
        {
            int resultat = angleCourant + angleAjout;
            while (resultat >= 360)
            {
                resultat -= 360;
            }
            return resultat;
        }

        public Angle copier()
        {
            // Copies only the angle value, so the copy can be rotated without touching the source.
            return new Angle() { angleRotation = angleRotation };
        }
    }

}
