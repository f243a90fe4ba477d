using Autodesk.Revit.DB;
using System.Collections.Generic;
using System.IO;

namespace VALRATIA
{
    /// <summary>
    /// Describes one family instance to be placed: family, type, source file, position, rotation,
    /// mirroring and parameter overrides.
    /// </summary>
    public class PartData
    {
        #region Fields

        /// <summary>
        /// Holds the family name, not the symbol name; the type name is kept apart in typeName.
        /// </summary>
        private string familyName; // in the case of an instance this is not the name of the symbol but of the family
        private string typeName;
        private string familyPath;
        /// <summary>
        /// Cette propriété permet de contenir le nom de la famille présente dans le projet Revit
        /// </summary>
        public string FamilyName { get { return familyName; } }
        /// <summary>
        /// Cette propriété permet de contenir le nom du type de la famille présente dans le projet Revit
        /// </summary>
        public string TypeName { get { return typeName; } }
        /// <summary>
        /// Cette propriété permet de contenir le chemin d'accès local au fichier de la famille présente dans le projet Revit,
        /// ou alors, si aucun fichier n'a été trouver pour cette famille, nous mettrons par défaut des informations basiques.
        /// </summary>
        public string FamilyPath { get { return familyPath; } }

        /// <summary>
        /// Mise à l'origine du plan de travail Revit
        /// </summary>
        XYZ location;
        /// <summary>
        /// Permet de stocker les angles présent dans le XML de la famille utilisée,
        /// qui est présent à la taille voulu dans le projet Revit.
        /// </summary>
        double psi, theta, phi;
        /// <summary>
        /// Ce booléen permet d'indiquer que la famille est miroir par rapport au plan YZ.
        /// </summary>
        bool mirrorYZPlaneXScale;
        /// <summary>
        /// Ce booléen permet d'indiquer que la famille est miroir par rapport au plan ZX.
        /// </summary>
        bool mirrorZXPlaneYScale;
        /// <summary>
        /// Dictionnaire permettant de stocker les paramètres ayant besoin d'être rajouter au XML.
        /// </summary>
        readonly Dictionary<string, object> parameters = new Dictionary<string, object>();

        #endregion

        #region Properties
        /// <summary>
        /// Mise à l'origine du plan de travail Revit
        /// </summary>
        public XYZ Location
        {
            get { return location; }
        }
        /// <summary>
        /// Angle de rotation en radian (généralement près des alentours de: 0, PI/2, PI, 3/4PI, 2PI) sur l'axe Z
        /// </summary>
        public double Psi
        {
            get
            {
                return psi;
            }
            set
            {
                psi = value;
            }
        }
        /// <summary>
        /// Angle de rotation en radian (généralement près des alentours de: 0, PI/2, PI, 3/4PI, 2PI) sur l'axe Y
        /// </summary>
        public double Theta
        {
            get
            {
                return theta;
            }
            set
            {
                theta = value;
            }
        }
        /// <summary>
        /// Angle de rotation en radian (généralement près des alentours de: 0, PI/2, PI, 3/4PI, 2PI) sur l'axe X
        /// </summary>
        public double Phi
        {
            get
            {
                return phi;
            }
            set
            {
                phi = value;
            }
        }
        /// <summary>
        /// Permet d'indiquer que la famille est miroir par rapport au plan YZ
        /// </summary>
        public bool MirrorYZPlaneXScale
        {
            get
            {
                return mirrorYZPlaneXScale;
            }
            set
            {
                mirrorYZPlaneXScale = value;
            }
        }
        /// <summary>
        /// Permet d'indiquer que la famille est miroir par rapport au plan XZ
        /// </summary>
        public bool MirrorZXPlaneYScale
        {
            get
            {
                return mirrorZXPlaneYScale;
            }
            set
            {
                mirrorZXPlaneYScale = value;
            }
        }
        /// <summary>
        /// Permet de donner une liste de paramètres qui doivent être changé dans la famille du projet Revit
        /// </summary>
        public Dictionary<string, object> Parameters
        {
            get { return parameters; }
        }
        #endregion

        #region Constructors
        /// <summary>
        /// Constructeur classic
        /// </summary>
        /// <param name="familyName">Le nom de la famille qui sera nommer dans le projet Revit</param>
        /// <param name="typeName">Le nom du nouveau type qui sera nommer dans le project Revit</param>
        /// <param name="location">le point topologique qui sera recupérer de l'objet <see cref="Point"/></param>
        public PartData(string familyName, string typeName, XYZ location)
        {
            // The path comes from the library index when the type is listed there; otherwise it
            // falls back to a same-named .rfa in the resources folder.
            this.location = location;
            this.familyName = familyName;
            this.typeName = typeName;
            // Application.thisApp must already be set, or every constructor except the last one
            // fails here.
            var lesFamilles = Application.thisApp.gestionBib.DicPiecePath;
            if (lesFamilles.ContainsKey(typeName))
            {
                familyPath = lesFamilles[typeName].Famille.PathFile;
            }
            else
            {
                familyPath = Path.Combine(VALRATIA.Insertion.NoemiFamily.ResourcesDirectoryName, this.familyName + ".rfa");
            }
        }


        /// <summary>
        /// The single angle is stored as the Z rotation (psi), and mirror sets only the YZ-plane
        /// mirror.
        /// </summary>
        public PartData(string typeName, XYZ location, double angleRotation, bool mirror)
        {
            this.location = location;
            this.typeName = typeName;
            // Theta and phi keep their default of zero with this constructor.
            this.psi = angleRotation;
            this.mirrorYZPlaneXScale = mirror;
            var lesFamilles = Application.thisApp.gestionBib.DicPiecePath;
            if (lesFamilles.ContainsKey(typeName))
            {
                familyPath = lesFamilles[typeName].Famille.PathFile;
                // Here the family name is taken from the library entry rather than passed in.
                familyName = lesFamilles[typeName].Famille.Name;
            }
            else
            {
                // An unknown type gets a readable text instead of a path, so FamilyPath cannot be
                // opened as a file in that case.
                familyPath = "(pas de fichier pour " + typeName + ")";
                familyName = "(pas de fichier pour " + typeName + ")";
            }
        }
        /// <summary>
        /// Constructeur
        /// </summary>
        public PartData(string typeName, XYZ location)
        {
            // No rotation or mirroring is set; every angle stays at zero.
            this.location = location;
            this.typeName = typeName;
            var lesFamilles = Application.thisApp.gestionBib.DicPiecePath;
            if (lesFamilles.ContainsKey(typeName))
            {
                familyPath = lesFamilles[typeName].Famille.PathFile;
                familyName = lesFamilles[typeName].Famille.Name;
            }
            else
            {
                familyPath = "(pas de fichier pour " + typeName + ")";
                familyName = "(pas de fichier pour " + typeName + ")";
            }
        }

        /// <summary>
        /// Skips the library lookup entirely, so it works before Application.thisApp is set.
        /// </summary>
        public PartData(string familyName, string typeName, XYZ location, string familyPath)
        {
            this.location = location;
            this.familyName = familyName;
            this.typeName = typeName;
            this.familyPath = familyPath;
        }
        #endregion
    }
}
