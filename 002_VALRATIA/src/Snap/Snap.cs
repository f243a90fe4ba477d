using Autodesk.Revit.DB;
using System;
using System.Globalization;

namespace VALRATIA.Snap
{
    /// <summary>
    /// Représente un point d’accroche (Snap) avec type et coordonnées,
    /// éventuellement liées à des paramètres Revit.
    /// </summary>
    public class Snap
    {
        /// <summary>
        /// Type de Snap.
        /// </summary>
        public string Type { get; set; }

        /// <summary>
        /// Coordonnée X en millimètres.
        /// </summary>
        public double X { get; set; }

        /// <summary>
        /// Coordonnée Y en millimètres.
        /// </summary>
        public double Y { get; set; }

        /// <summary>
        /// Coordonnée Z en millimètres.
        /// </summary>
        public double Z { get; set; }

        /// <summary>
        /// Nom du paramètre lié à la valeur X (optionnel).
        /// </summary>
        public string ParamX { get; set; }

        /// <summary>
        /// Nom du paramètre lié à la valeur Y (optionnel).
        /// </summary>
        public string ParamY { get; set; }

        /// <summary>
        /// Nom du paramètre lié à la valeur Z (optionnel).
        /// </summary>
        public string ParamZ { get; set; }

        /// <summary>
        /// Renvoie l'emplacement du snap sous forme de <see cref="XYZ"/> en unités internes Revit.
        /// </summary>
        public XYZ Loc
        {
            // X, Y and Z are stored in millimetres and are converted on every read. Loc is
            // therefore in feet, unlike DistanceTo, which works in millimetres.
            get
            {
                // Conversion des coordonnées de la base vers les unités internes Revit
                return new XYZ(toRvtUnit(X), toRvtUnit(Y), toRvtUnit(Z));
            }
        }

        /// <summary>
        /// Constructeur par défaut.
        /// </summary>
        public Snap() { }

        /// <summary>
        /// Constructeur avec coordonnées en double.
        /// </summary>
        /// <param name="type">Type de Snap.</param>
        /// <param name="x">Coordonnée X.</param>
        /// <param name="y">Coordonnée Y.</param>
        /// <param name="z">Coordonnée Z.</param>
        public Snap(string type, double x, double y, double z)
        {
            Type = type;
            X = x;
            Y = y;
            Z = z;
            // Empty parameter names make GetParam return 0, so a snap built from numbers gets no
            // parameter offset.
            ParamX = "";
            ParamY = "";
            ParamZ = "";
        }

        /// <summary>
        /// Constructeur avec coordonnées sous forme de string,
        /// gérant les valeurs numériques ou noms de paramètres Revit.
        /// </summary>
        /// <param name="type">Type de Snap.</param>
        /// <param name="x">Valeur ou nom de paramètre pour X.</param>
        /// <param name="y">Valeur ou nom de paramètre pour Y.</param>
        /// <param name="z">Valeur ou nom de paramètre pour Z.</param>
        public Snap(string type, string x, string y, string z)
        {
            // Invariant culture makes "12.5" parse the same way whatever Revit's locale is. A
            // comma decimal would not parse and would become a parameter name.
            CultureInfo culture = CultureInfo.InvariantCulture;
            Type = type;

            // Tente de convertir X en double, sinon stocke comme paramètre
            if (double.TryParse(x, NumberStyles.Float, culture, out double outX))
            {
                X = outX;
            }
            else
            {
                // When the text is not a number, X stays 0 and the text is used as the name of an
                // instance parameter that is read at placement time.
                ParamX = x;
            }

            // Idem Y
            if (double.TryParse(y, NumberStyles.Float, culture, out double outY))
            {
                Y = outY;
            }
            else
            {
                ParamY = y;
            }

            // Idem Z
            if (double.TryParse(z, NumberStyles.Float, culture, out double outZ))
            {
                Z = outZ;
            }
            else
            {
                ParamZ = z;
            }
        }

        /// <summary>
        /// Calcule le point d’accroche en tenant compte des paramètres Revit directs de l'élément.
        /// </summary>
        /// <param name="fi">Élément Revit de type FamilyInstance.</param>
        /// <returns>Point d’accroche dans les coordonnées globales Revit.</returns>
        public XYZ GetSnapsLocation(FamilyInstance fi)
        {
            // Récupération des valeurs des paramètres ou 0 si non définis
            double paramX = GetParam(fi, ParamX);
            // The parameter values come from AsDouble and are already in internal units (feet).
            // They are added to Loc as they stand, with no conversion.
            double paramY = GetParam(fi, ParamY);
            double paramZ = GetParam(fi, ParamZ);

            // Only the rotation and scale of the transform are used, through OfVector. The
            // translation comes from the LocationPoint further down, or from the transform origin
            // when the instance has no LocationPoint.
            var transform = fi.GetTransform();

            XYZ paramOffset = new XYZ(paramX, paramY, paramZ);

            // Localisation propre de l'élément (centre ou point insertion)
            XYZ pLoc = GetElementLocation(fi) ?? transform.Origin;

            // Localisation du snap tenant compte des paramètres, puis application des transformées de l'instance
            var loc = transform.OfVector(Loc + paramOffset);

            // Ajout du décalage à la position de l'élément
            return pLoc.Add(loc);
        }

        /// <summary>
        /// Lit la valeur numérique d’un paramètre Revit directe d’une instance.
        /// </summary>
        /// <param name="fi">Élément Revit.</param>
        /// <param name="param">Nom du paramètre.</param>
        /// <returns>Valeur du paramètre en Double, ou 0 si non défini ou vide.</returns>
        private double GetParam(FamilyInstance fi, string param)
        {
            double value = 0;

            if (!string.IsNullOrEmpty(param))
            {
                // The lookup is by name only. A missing parameter silently gives 0 rather than an
                // error.
                Parameter p = fi.LookupParameter(param);
                if (p != null)
                {
                    // A parameter that does not store a double does not hold a meaningful value
                    // through AsDouble, so the snap is offset by that value.
                    value = p.AsDouble();
                }
            }

            return value;
        }

        /// <summary>
        /// Récupère la localisation ponctuelle de l'élément Revit.
        /// </summary>
        /// <param name="e">Élément Revit.</param>
        /// <returns>Point de localisation ou null si non disponible.</returns>
        private static XYZ GetElementLocation(Element e)
        {
            return (e?.Location as LocationPoint)?.Point;
        }

        /// <summary>
        /// Convertit une valeur en millimètres vers les unités internes Revit (pieds).
        /// </summary>
        /// <param name="value">Valeur en millimètres.</param>
        /// <returns>Valeur convertie en pieds.</returns>
        private double toRvtUnit(double value)
        {
            return ConvertUtils.ConvertToInternalUnits(value);
        }

        /// <summary>
        /// Calcule la distance en 3D entre ce Snap et un point donné (x, y, z) en millimètres.
        /// </summary>
        /// <param name="x">Coordonnée X du point cible.</param>
        /// <param name="y">Coordonnée Y du point cible.</param>
        /// <param name="z">Coordonnée Z du point cible.</param>
        /// <returns>Distance euclidienne en millimètres.</returns>
        public double DistanceTo(double x, double y, double z)
        {
            // These coordinates are the millimetre values only. Parameter-driven offsets are
            // ignored, so the distance reflects just the fixed part of the snap.
            double deltaX = X - x;
            double deltaY = Y - y;
            double deltaZ = Z - z;
            return Math.Sqrt(deltaX * deltaX + deltaY * deltaY + deltaZ * deltaZ);
        }

        /// <summary>
        /// Calcule la distance entre ce Snap et l'origine (0,0,0).
        /// </summary>
        /// <returns>Distance à l'origine en millimètres.</returns>
        public double DistanceToOrigine()
        {
            return DistanceTo(0, 0, 0);
        }
    }

}
