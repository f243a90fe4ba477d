/*
 * Builds the WPF shapes for a railing elevation. Y grows downward, so every height is subtracted
 * from the base line Yinit. The constructor fills listeShape once: a filled plinth, then either a
 * braced pattern or two plain rails, chosen by isGCMoise. Each shape is styled and wired by a
 * paramSkin method. Its handlers re-raise mouse up, enter and leave as this object's own events,
 * so callers subscribe here rather than on single shapes. retourListeShape hands back the list
 * itself.
 */
using System.Collections.Generic;
using System.Windows.Media;
using System.Windows.Shapes;

namespace Noemi.Views.Alsazo
{
    public class GardeCorps2D: IGestionShape
    {
        /// <summary>
        /// Shapes in drawing order, returned by reference from retourListeShape. A subclass
        /// constructor that reassigns it replaces everything this constructor added.
        /// </summary>
        public List<Shape> listeShape;

        /// <summary>
        /// Xinit and Yinit are the left end of the base line; longueur runs right and hauteur up.
        /// Nothing is checked, so zero gives degenerate shapes and negative values mirror them.
        /// </summary>
        public GardeCorps2D(float Xinit, float Yinit, float longueur,float hauteur, bool isGCMoise)
        {
            this.listeShape= new List<Shape>();
            // Plinthe
            float hauteurHourdi= hauteur * (float)0.018;
            float retraitHourdi = longueur * (float)0.018;
            float hauteurPlinthe = hauteur * (float)(0.08);
            Polygon plinthe = new Polygon();
            plinthe.Points = new PointCollection() { 
                new System.Windows.Point(Xinit+ retraitHourdi,Yinit-hauteurHourdi), 
                new System.Windows.Point(Xinit + retraitHourdi, Yinit-hauteurPlinthe-hauteurHourdi), 
                new System.Windows.Point(Xinit -retraitHourdi + longueur, Yinit-hauteurPlinthe-hauteurHourdi), 
                new System.Windows.Point(Xinit -retraitHourdi + longueur, Yinit-hauteurHourdi), 
            };

            this.paramSkinPlinthe(plinthe);
            
            this.listeShape.Add(plinthe);

            // The braced form has rails at one quarter and one half of hauteur, two posts between
            // them at the thirds of longueur, and two V shapes below the lower rail. With longueur
            // 120 and hauteur 100, relative to the origin: rails at y -25 and -50, posts at x 40
            // and 80, and diagonals (0,-25) to (20,0) to (40,-25) and (120,-25) to (100,0) to
            // (80,-25).
            if (!isGCMoise)
            {
                //	MDS SUP
                Line mDSSup = new Line();
                mDSSup.X1 = Xinit;
                mDSSup.Y1 = Yinit - hauteur * (1f / 4f);
                mDSSup.X2 = Xinit + longueur;
                mDSSup.Y2 = Yinit - hauteur * (1f / 4f);
                this.paramSkinMDS(mDSSup);
                this.listeShape.Add(mDSSup);
                //	MDS HAUT
                Line mDSHaut = new Line();
                mDSHaut.X1 = Xinit;
                mDSHaut.Y1 = Yinit - hauteur * (2f / 4f);
                mDSHaut.X2 = Xinit + longueur;
                mDSHaut.Y2 = Yinit - hauteur * (2f / 4f);
                this.paramSkinMDS(mDSHaut);
                this.listeShape.Add(mDSHaut);
                //	MDS BAS
                Line mDSBas1 = new Line();
                // Posts span only between the two rails, from half height down to quarter height,
                // and line up with the inner tips of the V shapes below.
                mDSBas1.X1 = Xinit + longueur / 3f;
                mDSBas1.Y1 = Yinit - hauteur * (2f / 4f);
                mDSBas1.X2 = Xinit + longueur / 3f;
                mDSBas1.Y2 = Yinit - hauteur * (1f / 4f);
                this.paramSkinMDS(mDSBas1);
                this.listeShape.Add(mDSBas1);

                Line mDSBas2 = new Line();
                mDSBas2.X1 = Xinit + longueur * 2f / 3f;
                mDSBas2.Y1 = Yinit - hauteur * (2f / 4f);
                mDSBas2.X2 = Xinit + longueur * 2f / 3f;
                mDSBas2.Y2 = Yinit - hauteur * (1f / 4f);
                this.paramSkinMDS(mDSBas2);
                this.listeShape.Add(mDSBas2);

                //	LIGNE DIA EXT LEFT
                Line diaextLeft = new Line();
                diaextLeft.X1 = Xinit;
                diaextLeft.Y1 = Yinit - hauteur * (1f / 4f);
                diaextLeft.X2 = Xinit + longueur / 6f;
                diaextLeft.Y2 = Yinit;
                this.paramSkinMDS(diaextLeft);
                this.listeShape.Add(diaextLeft);
                //	LIGNE DIA CENTRE vers LEFT
                Line diaLeft = new Line();
                diaLeft.X1 = Xinit + longueur / 6f;
                diaLeft.Y1 = Yinit;
                diaLeft.X2 = Xinit + longueur / 3f;
                diaLeft.Y2 = Yinit - hauteur / 4f;
                this.paramSkinMDS(diaLeft);
                this.listeShape.Add(diaLeft);
                //	LIGNE DIA EXT RIGHT
                Line diaextRight = new Line();
                diaextRight.X1 = Xinit + longueur;
                diaextRight.Y1 = Yinit - hauteur / 4f;
                diaextRight.X2 = Xinit + longueur * 5f / 6f;
                diaextRight.Y2 = Yinit;
                this.paramSkinMDS(diaextRight);
                this.listeShape.Add(diaextRight);
                //	LIGNE DIA CENTRE vers RIGHT
                Line diaRight = new Line();
                diaRight.X1 = Xinit + longueur * 5f / 6f;
                diaRight.Y1 = Yinit;
                diaRight.X2 = Xinit + longueur * 2f / 3f;
                diaRight.Y2 = Yinit - hauteur * (1f / 4f);
                this.paramSkinMDS(diaRight);
                this.listeShape.Add(diaRight);
            }
            else
            {

                // Lisse M10
				Line lisseH1 = new Line();
                lisseH1.X1 = Xinit;
                lisseH1.Y1 = Yinit - hauteur * (1f / 4f);
                lisseH1.X2 = Xinit + longueur;
                lisseH1.Y2 = Yinit - hauteur * (1f / 4f);
                this.paramSkinLisseSousLisse(lisseH1);
                this.listeShape.Add(lisseH1);

                // Sous lisse M10
                Line lisseH2 = new Line();
                lisseH2.X1 = Xinit;
                lisseH2.Y1 = Yinit - hauteur * (2f / 4f);
                lisseH2.X2 = Xinit + longueur;
                lisseH2.Y2 = Yinit - hauteur * (2f / 4f);
                this.paramSkinLisseSousLisse(lisseH2);
                this.listeShape.Add(lisseH2);
            }
        }

        #region gestion_events
        /// <summary>
        /// Raised with this railing as sender when any of its shapes gets a mouse up; the shape's
        /// event arguments are passed through unchanged.
        /// </summary>
        public event System.Windows.Input.MouseButtonEventHandler MouseUp;

        /// <summary>
        /// Does nothing when no handler is attached; the incoming sender, the shape, is replaced by
        /// this object.
        /// </summary>
        protected virtual void OnMouseUpChanged(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            if (this.MouseUp != null)
            {
                this.MouseUp(this, e);
            }
        }


        public event System.Windows.Input.MouseEventHandler MouseLeave;

        protected virtual void OnMouseLeave(object sender, System.Windows.Input.MouseEventArgs e)
        {
            if (this.MouseLeave != null)
            {
                this.MouseLeave(this, e);
            }
        }


        public event System.Windows.Input.MouseEventHandler MouseEnter;

        protected virtual void OnMouseEnter(object sender, System.Windows.Input.MouseEventArgs e)
        {
            if (this.MouseEnter != null)
            {
                this.MouseEnter(this, e);
            }
        }
        #endregion

        public List<Shape> retourListeShape()
        {
            return this.listeShape;
        }

        /// <summary>
        /// Orange, three-pixel stroke, plus the three forwarding handlers; each call adds handlers
        /// again, so styling one shape twice raises each event twice.
        /// </summary>
        public void paramSkinLisseSousLisse(Shape lisse)
        {
            lisse.Stroke = Brushes.DarkOrange;
            lisse.StrokeThickness =3;
            lisse.MouseUp += new System.Windows.Input.MouseButtonEventHandler(this.click);
            lisse.MouseEnter += new System.Windows.Input.MouseEventHandler(this.niveauSurbrillance);
            lisse.MouseLeave += new System.Windows.Input.MouseEventHandler(this.niveauRetourNormale);
        }

        /// <summary>
        /// The blue fill makes the whole plinth area respond to the mouse, not only its outline.
        /// </summary>
        public void paramSkinPlinthe(Shape plinthe)
        {
            plinthe.Stroke = Brushes.MediumBlue;
            plinthe.Fill = Brushes.MediumBlue;
            plinthe.StrokeThickness = 3;
            plinthe.MouseUp += new System.Windows.Input.MouseButtonEventHandler(this.click);
            plinthe.MouseEnter += new System.Windows.Input.MouseEventHandler(this.niveauSurbrillance);
            plinthe.MouseLeave += new System.Windows.Input.MouseEventHandler(this.niveauRetourNormale);
        }

        public void paramSkinMDS(Shape mds)
        {
            mds.Stroke = Brushes.LightGreen;
            mds.StrokeThickness = 3;
            mds.MouseUp += new System.Windows.Input.MouseButtonEventHandler(this.click);
            mds.MouseEnter += new System.Windows.Input.MouseEventHandler(this.niveauSurbrillance);
            mds.MouseLeave += new System.Windows.Input.MouseEventHandler(this.niveauRetourNormale);
        }


        /// <summary>
        /// These only forward to the protected virtual raisers, so a subclass overrides those to
        /// change what the whole railing reports.
        /// </summary>
        void click(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            this.OnMouseUpChanged(sender, e);
        }
        void niveauSurbrillance(object sender, System.Windows.Input.MouseEventArgs e)
        {
            this.OnMouseEnter(sender, e);
        }
        void niveauRetourNormale(object sender, System.Windows.Input.MouseEventArgs e)
        {
            this.OnMouseLeave(sender, e);
        }

    }
}
