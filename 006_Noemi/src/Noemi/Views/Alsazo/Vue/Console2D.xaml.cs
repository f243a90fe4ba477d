/*
 * Builds a two-dimensional side drawing of a console as WPF Line shapes and passes mouse events
 * from those lines on to one set of events on the owning object. The constructor computes every
 * line from an anchor point, a length and a height. It then styles each line through a paramSkin
 * method, which sets colour and thickness and subscribes the line to the private handlers click,
 * niveauSurbrillance and niveauRetourNormale. Those handlers call the protected On methods, which
 * raise MouseUp, MouseEnter or MouseLeave with this object as sender, so a listener sees the whole
 * console rather than the line that was hit. Callers fetch the finished lines with
 * retourListeShape and add them to a canvas themselves.
 */
using System.Collections.Generic;
using System.Windows;
using System.Windows.Input;
using System.Windows.Shapes;

namespace Noemi.Views.Alsazo.Vue
{
#pragma warning restore CS1591

    /// <summary>
    /// Classe 2D pour les consoles
    /// </summary>
    public class Console2D :IGestionShape
    {
#pragma warning disable CS1591
        /// <summary>
        /// Holds every line the constructor draws, in insertion order: the two short marks first,
        /// then moise1, moise2, diag, diagBis and poteau, seven in all. It is also the list
        /// retourListeShape returns, so edits through either route change the same drawing.
        /// </summary>
        public List<Shape> listeShape;
#pragma warning restore CS1591

        /// <summary>
        /// When true the console extends to the left of Xinit (X values are Xinit minus longueur);
        /// when false it extends to the right. Within this class only the constructor reads it.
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
        public Console2D(float Xinit, float Yinit, float longueur, float hauteur, bool isInverse)
        {
            listeShape = new List<Shape>();
            this.isInverse = isInverse;
            
            Line moise1 = new Line();
            Line moise2 = new Line();
            Line diag = new Line();
            Line diagBis = new Line();
            Line poteau = new Line();
            // Number of short marks drawn on the post; both the vertical step between marks and
            // the mark half-width divide by it.
            int nbLine = 2;


            // WPF canvas Y grows downward, so subtracting a fraction of hauteur places a point
            // above Yinit and adding places it below.
            if ( this.isInverse )
            {
                moise1.X1 = Xinit;
                // moise1 sits a quarter of hauteur above Yinit and moise2 half of it, both
                // spanning the full length; with hauteur 120 they lie at Yinit-30 and Yinit-60.
                moise1.Y1 = Yinit - hauteur / 4;
                moise1.X2 = Xinit-longueur;
                moise1.Y2 = Yinit - hauteur / 4;

                moise2.X1 = Xinit;
                moise2.Y1 = Yinit - hauteur / 2;
                moise2.X2 = Xinit-longueur;
                moise2.Y2 = Yinit - hauteur / 2;

                diag.X1 = Xinit;
                diag.Y1 = Yinit;
                diag.X2 = Xinit-longueur;
                diag.Y2 = Yinit ; 

                // diagBis runs from the post's foot at (Xinit-longueur, Yinit) down to (Xinit,
                // Yinit+longueur), so its vertical drop equals longueur whatever hauteur is.
                diagBis.X1 = Xinit-longueur;
                diagBis.Y1 = Yinit;
                diagBis.X2 = Xinit ;
                diagBis.Y2 = Yinit + longueur;


                // The post stands at the far end and rises from Yinit to half of hauteur, the same
                // level as moise2.
                poteau.X1 = Xinit-longueur;
                poteau.X2 = Xinit-longueur;

                poteau.Y1 = Yinit ;
                poteau.Y2 = Yinit -hauteur/2;

                // gatX is half the width of each mark: hauteur 120 with two marks gives 120/2/12 =
                // 5, so each mark spans 10 units centred on the post.
                float gatX = hauteur / nbLine / 12;

                for ( int i = 1; i <= nbLine; i++)
                { 

                    Line etoile = new Line();

                    etoile.X1 = Xinit - gatX-longueur;
                    // Mark i sits i times hauteur/(2*nbLine) above Yinit: with hauteur 120 that
                    // gives Yinit-30 and Yinit-60, the same heights as moise1 and moise2.
                    etoile.Y1 = Yinit - i*(hauteur/ (2 * nbLine));
                    etoile.X2 = Xinit + gatX-longueur;
                    etoile.Y2 = Yinit - i * (hauteur / (2 * nbLine));

                    paramSkinEtoile(etoile);
                    listeShape.Add(etoile);
                }
            }
            else
            {
                moise1.X1 = Xinit;
                moise1.Y1 = Yinit - hauteur / 4;
                moise1.X2 = Xinit + longueur;
                moise1.Y2 = Yinit - hauteur / 4;

                moise2.X1 = Xinit;
                moise2.Y1 = Yinit - hauteur / 2;
                moise2.X2 = Xinit + longueur;
                moise2.Y2 = Yinit - hauteur / 2;

                diag.X1 = Xinit;
                diag.Y1 = Yinit;
                diag.X2 = Xinit + longueur;
                diag.Y2 = Yinit;

                // Mirror of the other branch: diagBis starts below at Xinit and rises to the
                // post's foot at (Xinit+longueur, Yinit).
                diagBis.X1 = Xinit;
                diagBis.Y1 = Yinit + longueur;
                diagBis.X2 = Xinit + longueur;
                diagBis.Y2 = Yinit;


                poteau.X1 = Xinit + longueur;
                poteau.X2 = Xinit + longueur;

                poteau.Y1 = Yinit;
                poteau.Y2 = Yinit - hauteur / 2;

                float gatX = hauteur / nbLine / 12;

                for (int i = 1; i <= nbLine; i++)
                {

                    Line etoile = new Line();

                    // Same marks as in the mirrored branch, centred this time on the post at
                    // Xinit+longueur.
                    etoile.X1 = Xinit - gatX+longueur;
                    etoile.Y1 = Yinit - i * (hauteur / (2 * nbLine));
                    etoile.X2 = Xinit + gatX+longueur;
                    etoile.Y2 = Yinit - i * (hauteur / (2 * nbLine));

                    paramSkinEtoile(etoile);
                    listeShape.Add(etoile);
                }
            }

            // The skin calls come after both branches so that each line is styled and subscribed
            // once. A second paramSkin call on the same line would attach the handlers again, and
            // each event would then be raised twice per action.
            paramSkinMoise(moise1);
            listeShape.Add(moise1);

            paramSkinMoise(moise2);
            listeShape.Add(moise2);

            paramSkinMoise(diag);
            listeShape.Add(diag);

            // diagBis is the only line styled through paramSkinConsole, which applies the same
            // orange, thickness 3 and handlers as paramSkinMoise.
            paramSkinConsole(diagBis);
            listeShape.Add(diagBis);

            paramSkinPoteau(poteau);
            listeShape.Add(poteau);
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
            // The sender received from the line is dropped and this object is passed instead; with
            // no subscriber the null-conditional call does nothing.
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
        /// Evenementiel Niveau survolé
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
            // Returns the list held by this object, not a copy.
            return listeShape;
        }

        /// <summary>
        /// paramSkinConsole
        /// </summary>
        public void paramSkinConsole(Shape diag)
        {
            diag.Stroke = System.Windows.Media.Brushes.DarkOrange;
            diag.StrokeThickness = 3;
            diag.MouseUp += new MouseButtonEventHandler(click);
            diag.MouseEnter += new MouseEventHandler(niveauSurbrillance);
            diag.MouseLeave += new MouseEventHandler(niveauRetourNormale);
        }

        /// <summary>
        /// paramSkinMoise
        /// </summary>
        /// <param name="moise"></param>
        public void paramSkinMoise(Shape moise)
        {
            moise.Stroke = System.Windows.Media.Brushes.DarkOrange;
            moise.StrokeThickness = 3;
            moise.MouseUp += new MouseButtonEventHandler(click);
            moise.MouseEnter += new MouseEventHandler(niveauSurbrillance);
            moise.MouseLeave += new MouseEventHandler(niveauRetourNormale);
        }

        /// <summary>
        /// paramSkinPoteau
        /// </summary>
        /// <param name="poteau"></param>
        public void paramSkinPoteau(Shape poteau)
        {
            // The post is drawn thicker (4) than the orange lines (3) and the pink marks (2), in
            // its own colour.
            poteau.Stroke = System.Windows.Media.Brushes.GreenYellow;
            poteau.StrokeThickness = 4;
            poteau.MouseUp += new MouseButtonEventHandler(click);
            poteau.MouseEnter += new MouseEventHandler(niveauSurbrillance);
            poteau.MouseLeave += new MouseEventHandler(niveauRetourNormale);
        }

        /// <summary>
        /// paramSkinEtoile
        /// </summary>
        /// <param name="etoile"></param>
        public void paramSkinEtoile(Shape etoile)
        {
            etoile.Stroke = System.Windows.Media.Brushes.HotPink;
            etoile.StrokeThickness = 2;
            etoile.MouseUp += new MouseButtonEventHandler(click);
            etoile.MouseEnter += new MouseEventHandler(niveauSurbrillance);
            etoile.MouseLeave += new MouseEventHandler(niveauRetourNormale);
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
            // Any of the seven lines can reach this handler, because every paramSkin method
            // subscribes it.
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
