using Autodesk.Revit.DB;
using System.Linq;

namespace VALRATIA
{
    /// <summary>
    /// Permet de recupérer les informations de decalage et de point sur l'étage actif quand il y en a un et qu'il est visible ou le niveau de base quand on est en 3D
    /// </summary>
    public class RevitLevel
    {
        /// <summary>
        /// bool
        /// </summary>
        private bool is2D;
        /// <summary>
        /// bool
        /// </summary>
        private bool is3D;
        /// <summary>
        /// bool
        /// </summary>
        private bool isPointOrigine;
        /// <summary>
        /// Level
        /// </summary>
        private Level level;
        /// <summary>
        /// Document
        /// </summary>
        private Document doc;
        /// <summary>
        /// Constructeur des besoin de recuperer les informations de l'étage en cours ou le niveau de base quand on est en 3D
        /// </summary>
        /// <param name="_doc"></param>
        /// <param name="_isPointOrigine">boolean indiquant si l'on va utilisé le point d'origine</param>
        public RevitLevel(Document _doc, bool _isPointOrigine)
        {
            // The flag chooses the reference used by getDecalage and getPoint: true for the
            // project base point, false for the survey location.
            doc = _doc;
            isPointOrigine = _isPointOrigine;
        }
        /// <summary>
        /// Permet d'otenir le decalage en axe Z entre le point d'origine et le point topo
        /// </summary>
        /// <returns>Le decalage</returns>
        public float getDecalage()
        {
            // getCurrentLevel refreshes the view flags itself, so the offset always matches the
            // active view.
            level = getCurrentLevel();
            XYZ pointOrigine = getPointOrigine();
            XYZ pointTopo = getPointTopo();

            if (level != null)
            {
                // With the base point as reference the offset is only the negated level elevation,
                // so a level at 3 m gives -3.
                if (isPointOrigine)
                {
                    double temporaireValeurHautEtage = ConvertUtils.ConvertFromInternalUnits(pointOrigine.Z); // ConvertFromFeet
                    return ((float)(ConvertUtils.ConvertFromInternalUnits(level.Elevation) * (-1))); //ConvertFromFeet
                }
                else
                {
                    // Against the survey location the base point height is removed and the
                    // location height added. Example: level 3, base point 1, location origin 5
                    // give -3 - 1 + 5 = 1.
                    return ((float)(ConvertUtils.ConvertFromInternalUnits(level.Elevation) * (-1)) - (float)ConvertUtils.ConvertFromInternalUnits(pointOrigine.Z) + (float)ConvertUtils.ConvertFromInternalUnits(pointTopo.Z)); //ConvertFromFeet
                }
            }
            else
            {
                // With no level found, no offset is applied.
                return 0;
            }
        }
        /// <summary>
        /// Permet de recuperer le level si l'utilisateur est un vrais etage, sinon le premier etage du batiment quand on est en 3D
        /// </summary>
        /// <returns>le niveau sur lequel on travail ou le niveau de base quand on est en 3D</returns>
        public Level getCurrentLevel()
        {
            setViewType();

            // Sections also count as 2D, but only plan views carry a level, so a section always
            // returns null.
            if (is2D)
            {
                ElementId elId;

                // Any failure reading the plan's level gives null, and the offset then becomes 0.
                try // dans le cas ou il soit a -1 (plan d'etage semble correspondre au niveau sommaire, et pas au plan de niveau actif)
                {
                    ViewPlan viewPlan = doc.ActiveView as ViewPlan;
                    if (viewPlan != null)
                    {
                        elId = viewPlan.GenLevel.Id;
                    }
                    else
                    {
                        return null;
                    }


                    Level element = doc.GetElement(elId) as Level;

                    // if we got something then return the level
                    if (element != null)
                    {
                        return element;
                    }
                    else
                    {
                        return null;
                    }
                }
                catch
                {
                    return null;
                }

            }
            else if (is3D)
            {
                // 3D view

                FilteredElementCollector level_collector = new FilteredElementCollector(doc);
                // In 3D the first level returned by the collector is used, which follows element
                // order and not elevation; a project with no level throws here.
                return level_collector.OfClass(typeof(Level)).ToElements().Cast<Level>().ToList().First<Level>();
            }
            else
            {
                return null;
            }
        }
        /// <summary>
        /// Cherche le type de vue
        /// </summary>
        public void setViewType()
        {

            View currentView = doc.ActiveView;

            // Every view type other than plan, section or 3D clears both flags, so getCurrentLevel
            // returns null.
            if (currentView is ViewPlan || currentView is ViewSection)
            {
                is2D = true;
                is3D = false;
                return;

            }
            else if (currentView is View3D)
            {
                is2D = false;
                is3D = true;
                return;
            }

            is2D = false;
            is3D = false;
        }


        /// <summary>
        /// Returns the first project base point found, or null when the collector has none.
        /// </summary>
        private XYZ getPointOrigine()
        {
            FilteredElementCollector basePointsCollector = new FilteredElementCollector(doc);
            basePointsCollector.OfCategory(BuiltInCategory.OST_ProjectBasePoint);
            BasePoint basePoint = null;
            // [UPDATE] Boucle ForEach
            foreach (Element e in basePointsCollector)
            {
                basePoint = e as BasePoint;

                if (basePoint != null)
                {
                    break;
                }
            }

            if (basePoint != null)
            {
                return basePoint.Position;
            }
            else
            {
                return null;
            }

        }
        /// <summary>
        /// Permet de recuperer les coordonnées du pointTopographique
        /// </summary>
        /// <returns>les coordonnées de ce point</returns>
        private XYZ getPointTopo()
        {
            // Any error reading the active location gives null rather than an exception.
            try
            {
                ProjectLocation activeLocation = doc.ActiveProjectLocation;

                if (activeLocation == null)
                {
                    return null;
                }
                else
                {
                    Transform tranformer = activeLocation.GetTransform();

                    // Only the transform origin is used; the rotation of the location is ignored.
                    return tranformer.Origin;
                }

            }
            catch
            {
                return null;
            }
        }
        /// <summary>
        /// Permet de retourner un point Topo ou Origine en fonction du parametre passé à l'objet
        /// </summary>
        /// <returns>Un point à la position du point d'origine ou toporgraphique</returns>
        public XYZ getPoint()
        {
            // Same lookups as getPointOrigine and getPointTopo, chosen by the flag given to the
            // constructor.
            if (isPointOrigine)
            {
                FilteredElementCollector basePointsCollector = new FilteredElementCollector(doc);
                basePointsCollector.OfCategory(BuiltInCategory.OST_ProjectBasePoint);
                BasePoint basePoint = null;
                // [UPDATE] Boucle ForEach
                foreach (Element e in basePointsCollector)
                {
                    basePoint = e as BasePoint;

                    if (basePoint != null)
                    {
                        break;
                    }
                }

                if (basePoint != null)
                {
                    return basePoint.Position;
                }
                else
                {
                    return null;
                }
            }
            else
            {
                try
                {
                    ProjectLocation activeLocation = doc.ActiveProjectLocation;

                    if (activeLocation == null)
                    {
                        return null;
                    }
                    else
                    {
                        Transform tranformer = activeLocation.GetTransform();

                        return tranformer.Origin;
                    }

                }
                catch
                {
                    return null;
                }
            }
        }
    }
}
