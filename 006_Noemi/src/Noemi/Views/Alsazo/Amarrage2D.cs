/*
 * Draws a tie-point marker as one filled WPF square centred on (Xinit, Yinit). Its half-side is
 * echelle2M / 20, so it scales with the 2 m = 20 px convention named below. It is green when
 * isAmarrageLong is set and red otherwise. The square is the only shape in listeShape.
 */
using System.Windows;

namespace Noemi.Views.Alsazo {

    using System;
    using System.Collections.Generic;
    using System.Windows.Input;
    using System.Windows.Media;
    using System.Windows.Shapes;

    public class Amarrage2D : IGestionShape {

        #region event

        public List<Shape> listeShape;

        public event MouseButtonEventHandler MouseUp;

        protected virtual void OnMouseUpChanged(object sender, MouseButtonEventArgs e) {
            if (MouseUp != null)
                MouseUp(this, e);
        }

        public event MouseEventHandler MouseLeave;

        protected virtual void OnMouseLeave(object sender, MouseEventArgs e) {
            if (MouseLeave != null)
                MouseLeave(this, e);
        }

        public event MouseEventHandler MouseEnter;

        protected virtual void OnMouseEnter(object sender, MouseEventArgs e) {
            if (MouseEnter != null)
                MouseEnter(this, e);
        }

        #endregion event

        //PreRequis définir l'échelle pour 2m (3d) = 20px (2d)
        public Amarrage2D(float Xinit, float Yinit, float longueur, float hauteur, Boolean isAmarrageLong, float echelle2M) {
            this.listeShape = new List<Shape>();
            Point point1 = new Point(Xinit, 50);
            Point point2 = new Point(Xinit, 80);
            Point point3 = new Point(Xinit, 50);
            Point point4 = new Point(Xinit, 50);
            PointCollection myPointCollection = new PointCollection();
            // Half-side of the square; e.g. echelle2M 20 gives echelle 1, so the square spans
            // Xinit-1 to Xinit+1 and Yinit-1 to Yinit+1.
            float echelle = echelle2M / 20;
            // These assignments replace the four points built above. WPF's y axis points down, so
            // the corners go top-right, bottom-right, bottom-left, top-left, and the Polygon
            // closes the path back to the first.
            point1 = new Point(Xinit + echelle, Yinit - echelle);
            point2 = new Point(Xinit + echelle, Yinit + echelle);
            point3 = new Point(Xinit - echelle, Yinit + echelle);
            point4 = new Point(Xinit - echelle, Yinit - echelle);
            myPointCollection.Add(point1);
            myPointCollection.Add(point2);
            myPointCollection.Add(point3);
            myPointCollection.Add(point4);
            Polygon rectangle = new Polygon();
            rectangle.Points = myPointCollection;

            // The colour is the only difference between the long and short kinds.
            if (isAmarrageLong) {
                this.paramSkinAmLong(rectangle);
        } else {
                this.paramSkinAmCourt(rectangle);
            }
            this.listeShape.Add(rectangle);
        }

        public List<Shape> retourListeShape() {
            return this.listeShape;
        }

        /// <summary>
        /// Stroke and fill share a colour at full opacity, so the square renders as a solid block.
        /// </summary>
        public void paramSkinAmLong(Polygon rectangle) {
            rectangle.Stroke = System.Windows.Media.Brushes.Green;
            rectangle.StrokeThickness = 3;
            rectangle.Fill = System.Windows.Media.Brushes.Green;
            rectangle.Opacity = 1;
        }

        public void paramSkinAmCourt(Polygon rectangle) {
            rectangle.Stroke = System.Windows.Media.Brushes.Red;
            rectangle.StrokeThickness = 3;
            rectangle.Fill = System.Windows.Media.Brushes.Red;
            rectangle.Opacity = 1;
        }

        #region Evenement

        private void click(object sender, MouseButtonEventArgs e) {
            OnMouseUpChanged(sender, e);
        }

        private void niveauSurbrillance(object sender, MouseEventArgs e) {
            OnMouseEnter(sender, e);
        }

        private void niveauRetourNormale(object sender, MouseEventArgs e) {
            OnMouseLeave(sender, e);
        }

        #endregion Evenement
    }
}
