/*
 * A WPF Shape whose geometry is an axis-aligned rectangle from position, width to the right and
 * height downward. It carries the INiveau it stands for. The parameterless constructor leaves
 * position at (0,0) with zero size, which gives an empty outline. The fields are plain fields, not
 * dependency properties, so WPF is not told to redraw if they change.
 */
using System.Windows;
using System.Windows.Media;
using System.Windows.Shapes;
using Noemi.Metier.Volume;

namespace Noemi.Views.Alsazo {
    public class BindablePolygon : System.Windows.Shapes.Shape {
        public Polygon rect;
        public INiveau niveau;
        private Point position;
        private float height;
        private float width;

        public BindablePolygon() {
        }

        public BindablePolygon(Point position, float height, float width, INiveau niv) {
            this.position = position;
            this.width = width;
            this.height = height;
            this.niveau = niv;
        }

        protected override System.Windows.Media.Geometry DefiningGeometry {
            get {
                // WPF asks for the geometry when it measures or renders, and each request builds a
                // new StreamGeometry from the current fields.
                return GenerateMPolygon();
            }
        }

        private System.Windows.Media.Geometry GenerateMPolygon() {
            StreamGeometry geometry = new StreamGeometry();
            using (StreamGeometryContext geoContext = geometry.Open()) {
                // Starts a filled, closed figure. With position (10,20), width 30 and height 5,
                // the path runs to (10,25), (40,25), (40,20), then back to (10,20).
                geoContext.BeginFigure(this.position, true, true);
                geoContext.LineTo(new Point(this.position.X, this.position.Y + this.height), true, true);
                geoContext.LineTo(new Point(this.position.X + this.width, this.position.Y + this.height), true, true);
                geoContext.LineTo(new Point(this.position.X + this.width, this.position.Y), true, true);
                geoContext.LineTo(this.position, true, true);
            }
            return geometry;
        }
    }
}
