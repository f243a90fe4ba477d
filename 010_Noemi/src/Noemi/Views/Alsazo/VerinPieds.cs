/*
 * Draws a small foot figure as two dark grey WPF lines: a vertical stem going down from the given
 * point and a horizontal base at its lower end. paramSkinPoteau and paramSkinBasVerin style each
 * line and hook its MouseUp, MouseEnter and MouseLeave to private handlers. Those handlers raise
 * this class's events with the whole figure as sender. Callers get the lines from
 * retourListeShape.
 */
using System.Collections.Generic;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Shapes;


namespace Noemi.Views.Alsazo
{
    public class VerinPieds : IGestionShape
    {
        public List<Shape> listeShape;



        /// <summary>
        /// Both sizes scale with hauteur: the stem is hauteur/10 long, drawn downward since WPF y
        /// grows downward, and the base reaches hauteur/14 on each side. Example: hauteur 140 at
        /// (50, 200) gives a stem to (50, 214) and a base from (40, 214) to (60, 214).
        /// </summary>
        public VerinPieds(float Xinit, float Yinit, float hauteur)
        {

            listeShape = new List<Shape>();

            Line poteau = new Line();
            poteau.X1 = Xinit;
            poteau.X2 = Xinit;
            poteau.Y1 = Yinit;
            poteau.Y2 = Yinit + hauteur / 10;
            paramSkinPoteau(poteau);
            listeShape.Add(poteau);

            Line base_verin = new Line();
            float longueur_base = hauteur / 14;
            base_verin.X1 = Xinit-longueur_base;
            base_verin.Y1 = Yinit+ hauteur / 10;
            base_verin.X2 = Xinit+ longueur_base;
            base_verin.Y2 = Yinit+ hauteur / 10;
            paramSkinBasVerin(base_verin);
            listeShape.Add(base_verin);

        }


        #region Evenements
        public event MouseButtonEventHandler MouseUp;
        protected virtual void OnMouseUpChanged(object sender, MouseButtonEventArgs e)
        {
            if (MouseUp != null) MouseUp(this, e);
        }
        public event MouseEventHandler MouseLeave;
        protected virtual void OnMouseLeave(object sender, MouseEventArgs e)
        {
            if (MouseLeave != null) MouseLeave(this, e);
        }
        public event MouseEventHandler MouseEnter;
        protected virtual void OnMouseEnter(object sender, MouseEventArgs e)
        {
            if (MouseEnter != null) MouseEnter(this, e);
        }
        #endregion
        /// <summary>
        /// Returns the list itself, so callers that add it to a panel share the same Line objects.
        /// </summary>
        public List<Shape> retourListeShape()
        {
            return listeShape;
        }

        public void paramSkinPoteau(Shape poteau)
        {
            poteau.Stroke = Brushes.DarkGray;
            poteau.StrokeThickness = 3;
            poteau.MouseUp += click;
            poteau.MouseEnter += niveauSurbrillance;
            poteau.MouseLeave += niveauRetourNormale;
        }
        public void paramSkinBasVerin(Shape etoile)
        {
            etoile.Stroke = Brushes.DarkGray;
            etoile.StrokeThickness = 2;
            etoile.MouseUp += click;
            etoile.MouseEnter += niveauSurbrillance;
            etoile.MouseLeave += niveauRetourNormale;
        }

        #region Evenements Natifs

        private void click(object sender, MouseButtonEventArgs e)
        {
            OnMouseUpChanged(sender, e);
        }

        private void niveauSurbrillance(object sender, MouseEventArgs e)
        {
            OnMouseEnter(sender, e);
        }

        private void niveauRetourNormale(object sender, MouseEventArgs e)
        {
            OnMouseLeave(sender, e);
        }
        #endregion
    }
}
