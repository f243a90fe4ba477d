/*
 * Draws a pedestrian-passage diagonal as two parallel DarkBlue lines in place of the base class's
 * single line, and reuses the base's styling and event relay through paramSkinDiag.
 */
using System.Collections.Generic;
using System.Windows;
using System.Windows.Shapes;

namespace Noemi.Views.Alsazo.Vue
{
#pragma warning restore CS1591

    /// <summary>
    /// Classe 2D pour les diags
    /// </summary>
    public class DiagonalePassagePieton2D : Diagonale2D
    {


        /// <summary>
        /// Constructeur
        /// </summary>
        /// <param name="Xinit"></param>
        /// <param name="Yinit"></param>
        /// <param name="longueur"></param>
        /// <param name="hauteur"></param>
        /// <param name="isInverse"></param>
        public DiagonalePassagePieton2D( float Xinit, float Yinit, float longueur, float hauteur, bool isInverse ) : base( Xinit, Yinit, longueur, hauteur, isInverse )
        {
            // The base constructor has already built and listed its own single line; this new list
            // replaces that one, so retourListeShape returns only the two lines added here.
            listeShape = new List<Shape>();
            this.isInverse = isInverse;

            Line toit = new Line();

            if ( this.isInverse )
            {

                toit.X1 = Xinit;
                toit.Y1 = Yinit - hauteur*4/6;
                toit.X2 = Xinit + longueur;
                toit.Y2 = Yinit;
            }
            else
            {
                toit.X1 = Xinit;
                toit.Y1 = Yinit;
                toit.X2 = Xinit + longueur;
                // With hauteur 60 and no inversion, toit rises from Yinit to Yinit-40 and toit2
                // rises from Yinit-20 to Yinit-60, parallel and offset by a third of hauteur;
                // inversion swaps which end is high.
                toit.Y2 = Yinit - hauteur * 4 / 6;
            }

            paramSkinDiag( toit );
            listeShape.Add( toit );


            Line toit2 = new Line();

            if( this.isInverse )
            {

                toit2.X1 = Xinit;
                toit2.Y1 = Yinit - hauteur;
                toit2.X2 = Xinit + longueur;
                toit2.Y2 = Yinit - hauteur * 2 / 6;
            }
            else
            {
                toit2.X1 = Xinit;
                toit2.Y1 = Yinit - hauteur * 2 / 6;
                toit2.X2 = Xinit + longueur;
                toit2.Y2 = Yinit - hauteur;
            }

            paramSkinDiag( toit2 );
            listeShape.Add( toit2 );
        }


    }
}
