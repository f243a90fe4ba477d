/*
 * A custom WPF Shape that draws an axis-aligned rectangle from a stored top-left position, height
 * and width, and carries an INiveau reference alongside it.
 */
using Belsalix.Metier.Volume;
using System.Windows;
using System.Windows.Media;
using System.Windows.Shapes;

namespace Belsalix.Views.Alsazo
{
    public class BindablePolygon : Shape
    {
        public System.Windows.Shapes.Polygon rect;

        public INiveau niveau;

        private Point position;
        private float height;
        private float width;

        public BindablePolygon()
        {
        }

        /// <summary>
        /// Height comes before width in the parameters. The parameterless constructor leaves
        /// position at (0, 0) and both sizes at 0, which gives an empty rectangle.
        /// </summary>
        public BindablePolygon(Point position, float height, float width, INiveau niv)
        {
            this.position = position;
            this.width = width;
            this.height = height;
            this.niveau = niv;
        }

        protected override Geometry DefiningGeometry
        {
            get { return GenerateMPolygon(); }
        }

        /// <summary>
        /// Builds a new closed, filled figure on every call. With position (10, 20), height 5 and
        /// width 30, the corners are (10, 20), (10, 25), (40, 25), (40, 20).
        /// </summary>
        private Geometry GenerateMPolygon()
        {
            StreamGeometry geometry = new StreamGeometry();

            using (StreamGeometryContext geometryContext = geometry.Open())
            {
                geometryContext.BeginFigure(position, true, true);
                geometryContext.LineTo(new Point(position.X, position.Y + height), true, true);
                geometryContext.LineTo(new Point(position.X + width, position.Y + height), true, true);
                geometryContext.LineTo(new Point(position.X + width, position.Y), true, true);
                geometryContext.LineTo(position, true, true);
            }
            return geometry;
        }
    }
}
