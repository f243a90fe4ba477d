/*
 * Draws a beam as a shallow truss: a top chord at hauteur above Yinit, a bottom chord at three
 * quarters of hauteur, a left end vertical and a zigzag of four diagonals. Every line gets the
 * orange style and forwarding handlers from paramSkinMoise, so mouse up, enter and leave on any
 * segment surface as this object's events. The constructor fills listeShape, which
 * retourListeShape returns by reference and which a subclass may replace.
 */
using System.Collections.Generic;
using System.Windows.Media;
using System.Windows.Shapes;

namespace Noemi.Views.Alsazo
{
    public class Poutre2D : IGestionShape
    {

        /// <summary>
        /// Public, so a subclass constructor can swap it after this constructor has run.
        /// </summary>
        public List<Shape> listeShape;

        /// <summary>
        /// Only the top quarter of the band between Yinit-hauteur and Yinit is drawn, and nothing
        /// reaches Yinit itself. With hauteur 40 the chords lie at Yinit-40 and Yinit-30.
        /// </summary>
        public Poutre2D(float Xinit, float Yinit, float longueur,float hauteur)
        {
            this.listeShape = new List<Shape>();

            //MISE
            Line lineRampant = new Line();
            lineRampant.X1 = Xinit; 
            lineRampant.Y1 = Yinit - hauteur;
            lineRampant.X2 = Xinit;
            lineRampant.Y2 = Yinit - (float)(3 * hauteur / 4);
            this.paramSkinMoise(lineRampant);
            this.listeShape.Add(lineRampant);
            
            Line lineMiseSup = new Line();
            lineMiseSup.X1 = Xinit;
            lineMiseSup.Y1 = Yinit - hauteur;
            lineMiseSup.X2 = Xinit + longueur;
            lineMiseSup.Y2 = Yinit - hauteur;
            this.paramSkinMoise(lineMiseSup);
            this.listeShape.Add(lineMiseSup);
            Line lineMiseInf = new Line();
            lineMiseInf.X1 = Xinit;
            lineMiseInf.Y1 = Yinit - (float)(3 * hauteur / 4);
            lineMiseInf.X2 = Xinit + longueur;
            lineMiseInf.Y2 = Yinit - (float)(3 * hauteur / 4);
            this.paramSkinMoise(lineMiseInf);
            this.listeShape.Add(lineMiseInf);
           
            // Runs for i = 0 and i = 2 only, and each pass draws a down stroke and an up stroke,
            // each over a quarter of longueur, giving a W. With longueur 200, x relative to Xinit:
            // top 0 to bottom 50 to top 100, then top 100 to bottom 150 to top 200.
            for (int i = 0; i <= 2; i+=2)
            {
                Line lineAisJ = new Line();
                lineAisJ.X1 = Xinit + i * longueur/4f;
                lineAisJ.Y1 = Yinit - hauteur;
                lineAisJ.X2 = Xinit + (i+1) * longueur / 4f;
                lineAisJ.Y2 = Yinit - (float)(3 * hauteur / 4);
                this.paramSkinMoise(lineAisJ);
                this.listeShape.Add(lineAisJ);

                Line lineAisGK = new Line();
                lineAisGK.X1 = Xinit + (i+1) * longueur / 4f;
                lineAisGK.Y1 = Yinit - (float)(3 * hauteur / 4);
                lineAisGK.X2 = Xinit + (i+2) * longueur / 4f;
                lineAisGK.Y2 = Yinit - hauteur;
                this.paramSkinMoise(lineAisGK);
                this.listeShape.Add(lineAisGK);
            }
            
            // Same endpoints as lineRampant, so two identical verticals overlap at the left end
            // and both forward events; no vertical is drawn at the right end.
            Line lineApui = new Line();
            lineApui.X1 = Xinit;
            lineApui.Y1 = Yinit - hauteur;
            lineApui.X2 = Xinit;
            lineApui.Y2 = Yinit - (float)(3 * hauteur / 4);
            this.paramSkinMoise(lineApui);
            this.listeShape.Add(lineApui);
        }

        #region gestion_events
        public event System.Windows.Input.MouseButtonEventHandler MouseUp;

        /// <summary>
        /// Raised with the beam as sender, and only when a handler is attached; the segment's event
        /// arguments go through unchanged.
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

        public void paramSkinMoise(Shape moise)
        {
            moise.Stroke = Brushes.DarkOrange;
            moise.StrokeThickness =3;
            moise.MouseUp += new System.Windows.Input.MouseButtonEventHandler(this.click);
            moise.MouseEnter += new System.Windows.Input.MouseEventHandler(this.niveauSurbrillance);
            moise.MouseLeave += new System.Windows.Input.MouseEventHandler(this.niveauRetourNormale);
        }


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
