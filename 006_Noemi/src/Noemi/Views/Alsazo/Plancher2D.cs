/*
 * Draws a deck outline as four black lines around a rectangle, plus a thinner dark grey bar across
 * its middle. Every line forwards mouse-up, enter and leave through this object's own events, with
 * the Plancher2D as sender. A caller such as Niveau2DDessus can therefore subscribe once for the
 * whole deck.
 */
namespace Noemi.Views.Alsazo {
    using System.Collections.Generic;
    using System.Windows.Input;
    using System.Windows.Media;
    using System.Windows.Shapes;
    using Noemi.Metier.Volume;

    public class Plancher2D : IGestionShape {
        public List<Shape> listeShape;

        #region event

        public event MouseButtonEventHandler MouseUp;

        protected virtual void OnMouseUpChanged(object sender, MouseButtonEventArgs e) {
            // The sender becomes this Plancher2D, so subscribers cannot tell which of the five
            // lines was hit.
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

        public Plancher2D(float Xinit, float Yinit, float longueur, float hauteur) {
            this.listeShape = new List<Shape>();

            #region Construction Plancher

            // The edges run top, right, bottom, left; e.g. Xinit 0, Yinit 0, longueur 100 and
            // hauteur 40 give corners (0,0), (100,0), (100,40) and (0,40).
            Line plancher1 = new Line();
            plancher1.X1 = Xinit;
            plancher1.Y1 = Yinit;
            plancher1.X2 = Xinit + longueur;
            plancher1.Y2 = Yinit;
            this.paramSkinPlancher(plancher1);
            this.listeShape.Add(plancher1);

            Line plancher2 = new Line();
            plancher2.X1 = Xinit + longueur;
            plancher2.Y1 = Yinit;
            plancher2.X2 = Xinit + longueur;
            plancher2.Y2 = Yinit + hauteur;
            this.paramSkinPlancher(plancher2);
            this.listeShape.Add(plancher2);

            Line plancher3 = new Line();
            plancher3.X1 = Xinit + longueur;
            plancher3.Y1 = Yinit + hauteur;
            plancher3.X2 = Xinit;
            plancher3.Y2 = Yinit + hauteur;
            this.paramSkinPlancher(plancher3);
            this.listeShape.Add(plancher3);

            Line plancher4 = new Line();
            plancher4.X1 = Xinit;
            plancher4.Y1 = Yinit + hauteur;
            plancher4.X2 = Xinit;
            plancher4.Y2 = Yinit;
            this.paramSkinPlancher(plancher4);
            this.listeShape.Add(plancher4);

            // The bar sits at half the height, y 20 in that example, and is drawn right to left
            // with a stroke of 2 against 3 for the edges.
            Line BarreMilieu = new Line();
            BarreMilieu.X1 = Xinit + longueur;
            BarreMilieu.Y1 = Yinit + (hauteur / 2);
            BarreMilieu.X2 = Xinit;
            BarreMilieu.Y2 = Yinit + (hauteur / 2);
            this.paramSkinBarreMilieu(BarreMilieu);
            this.listeShape.Add(BarreMilieu);

            #endregion Construction Plancher
        }

        public List<Shape> retourListeShape() {
            return this.listeShape;
        }

        #region setParam

        /// <summary>
        /// Each call adds the three handlers to the shape, so one shape styled twice would forward
        /// each event twice.
        /// </summary>
        public void paramSkinPlancher(Shape moise) {
            moise.Stroke = System.Windows.Media.Brushes.Black;
            moise.StrokeThickness = 3;
            moise.MouseUp += new MouseButtonEventHandler(this.click);
            moise.MouseEnter += new MouseEventHandler(this.niveauSurbrillance);
            moise.MouseLeave += new MouseEventHandler(this.niveauRetourNormale);
        }

        #endregion setParam

        public void paramSkinBarreMilieu(Shape moise) {
            moise.Stroke = System.Windows.Media.Brushes.DarkGray;
            moise.StrokeThickness = 2;
            moise.MouseUp += new MouseButtonEventHandler(this.click);
            moise.MouseEnter += new MouseEventHandler(this.niveauSurbrillance);
            moise.MouseLeave += new MouseEventHandler(this.niveauRetourNormale);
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
