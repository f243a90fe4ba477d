/*
 * Replaces the single line of Diagonale2D with two parallel dark blue lines with a gap between
 * them, each climbing four sixths of hauteur across the full longueur.
 */
using System;
using System.Windows;
using System.Windows.Shapes;
using MigraDoc.DocumentObjectModel;
using System.Collections.Generic;
using Belsalix.GestionMetre.Manager;
using APIGestionCloud.Metier;

namespace Belsalix.Views.Alsazo
{
    public class DiagonalePassagePieton2D : Diagonale2D
    {
        public DiagonalePassagePieton2D(float Xinit, float Yinit, float longueur, float hauteur, Boolean isInverse) : base(Xinit, Yinit, longueur, hauteur, isInverse)
        {
            // The base constructor has already put its full-height line in listeShape. A new list
            // drops that line, so only the two lines below are returned.
            listeShape = new List<System.Windows.Shapes.Shape>();
            this.isInverse = isInverse;

            //on refait le diag, mais on lui ajoute une diag pour passage de pietons.

            System.Windows.Shapes.Line diag = new System.Windows.Shapes.Line();

            if (this.isInverse)
            {
                diag.X1 = Xinit;
                diag.Y1 = Yinit - hauteur * 4 / 6;
                diag.X2 = Xinit + longueur;
                diag.Y2 = Yinit;
            }
            else
            {
                diag.X1 = Xinit;
                diag.Y1 = Yinit;
                diag.X2 = Xinit + longueur;
                diag.Y2 = Yinit - hauteur * 4 / 6;
            }
            paramSkinDiag(diag);
            listeShape.Add(diag);

            System.Windows.Shapes.Line diag2 = new System.Windows.Shapes.Line();

            // The second line is the first shifted up by two sixths of hauteur. With hauteur 60 in
            // the normal direction, the first rises from 0 to 40 above Yinit and the second from
            // 20 to 60.
            if (this.isInverse)
            {
                diag2.X1 = Xinit;
                diag2.Y1 = Yinit - hauteur;
                diag2.X2 = Xinit + longueur;
                diag2.Y2 = Yinit - hauteur * 2 / 6;
            }
            else
            {
                diag2.X1 = Xinit;
                diag2.Y1 = Yinit - hauteur * 2 / 6 ;
                diag2.X2 = Xinit + longueur;
                diag2.Y2 = Yinit - hauteur;
            }
            paramSkinDiag(diag2);
            listeShape.Add(diag2);
        }
    }
}
