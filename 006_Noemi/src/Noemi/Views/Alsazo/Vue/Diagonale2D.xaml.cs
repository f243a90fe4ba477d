using System.Collections.Generic;
using System.Windows;
using System.Windows.Input;
using System.Windows.Shapes;

namespace Noemi.Views.Alsazo.Vue
{
#pragma warning restore CS1591

    /// <summary>
    /// Classe 2D pour les diags
    /// </summary>
    public class Diagonale2D :IGestionShape
    {
#pragma warning disable CS1591
        public List<Shape> listeShape;
#pragma warning restore CS1591

        /// <summary>
        /// isInverse
        /// </summary>
        public bool isInverse;

        /// <summary>
        /// Constructeur
        /// </summary>
        /// <param name="Xinit"></param>
        /// <param name="Yinit"></param>
        /// <param name="longueur"></param>
        /// <param name="hauteur"></param>
        /// <param name="isInverse"></param>
        public Diagonale2D(float Xinit, float Yinit, float longueur, float hauteur, bool isInverse)
        {
            listeShape = new List<Shape>();
            this.isInverse = isInverse;

            Line toit = new Line();

            // Inverse goes from the top left to the bottom right. Otherwise it rises from the
            // bottom left to the top right, because canvas Y grows downward.
            if ( this.isInverse )
            {

                toit.X1 = Xinit;
                toit.Y1 = Yinit - hauteur;
                toit.X2 = Xinit + longueur;
                toit.Y2 = Yinit;
            }
            else
            {
                toit.X1 = Xinit;
                toit.Y1 = Yinit;
                toit.X2 = Xinit + longueur;
                toit.Y2 = Yinit - hauteur;
            }

            paramSkinDiag(toit);
            listeShape.Add(toit);
        }

        #region gestionEvent

        /// <summary>
        /// Evenementiel click souris
        /// </summary>
        public event MouseButtonEventHandler MouseUp;

        /// <summary>
        /// Fonction qui lance l'evenements en deliant le plan et l'ihm qui est sensible au premier evenement
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected virtual void OnMouseUpChanged(object sender, MouseButtonEventArgs e)
        {
            // Re-raised with this object as sender, so the screen sees the brace and not the Line.
            MouseUp?.Invoke(this, e);
        }
        
        /// <summary>
        /// Evenementiel niveau non survolé
        /// </summary>
        public event MouseEventHandler MouseLeave;

        /// <summary>
        /// Fonction qui lance l'evenements en deliant le plan et l'ihm qui est sensible au premier evenement
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected virtual void OnMouseLeave(object sender, MouseEventArgs e)
        {
            MouseLeave?.Invoke(this, e);
        }
        
        /// <summary>
        /// Evenementiel niveau survolé
        /// </summary>
        public event MouseEventHandler MouseEnter;

        /// <summary>
        /// Fonction qui lance l'evenements en deliant le plan et l'ihm qui est sensible au premier evenement
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected virtual void OnMouseEnter(object sender, MouseEventArgs e)
        {
            MouseEnter?.Invoke(this, e);
        }

        #endregion

        #region gestionGraphiqueFenetre

        /// <summary>
        /// Retourne la liste de shape du niveau
        /// </summary>
        /// <returns></returns>
        public List<Shape> retourListeShape()
        {
            return listeShape;
        }

        /// <summary>
        /// paramSkinDiag
        /// </summary>
        public void paramSkinDiag(Shape diag)
        {
            // These are the only handlers on the line. Attaching them again would duplicate every
            // event.
            diag.Stroke = System.Windows.Media.Brushes.DarkBlue;
            diag.StrokeThickness = 3;
            diag.MouseUp += new MouseButtonEventHandler(click);
            diag.MouseEnter += new MouseEventHandler(niveauSurbrillance);
            diag.MouseLeave += new MouseEventHandler(niveauRetourNormale);
        }

        #endregion

        #region diagonaleEvent

        /// <summary>
        /// Transmet l'evenement click souris
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void click(object sender, MouseButtonEventArgs e)
        {
            OnMouseUpChanged(sender, e);
        }

        /// <summary>
        /// Transmet l'evenement mouseEnter
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void niveauSurbrillance(object sender, MouseEventArgs e)
        {
            OnMouseEnter(sender, e);
        }

        /// <summary>
        /// Transmet l'evenement mouseLeave
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void niveauRetourNormale(object sender, MouseEventArgs e)
        {
            OnMouseLeave(sender, e);
        }

        #endregion

    }
}
