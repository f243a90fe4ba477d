/*
 * Draws a beam as four WPF lines: two horizontal rails spanning longueur + demiLongueur, one at
 * hauteur and one at five sixths of hauteur above Yinit, joined by two vertical ties at one and
 * two thirds of that span.
 */
using System.Collections.Generic;
using System.Windows.Shapes;
using System.Windows;


namespace Noemi.Views.Alsazo
{
    public class Poutre2PassagePieton : Poutre2D
    {
        public Poutre2PassagePieton(float Xinit, float Yinit, float longueur,float hauteur, float demiLongueur, bool isInt) : base(Xinit, Yinit, longueur, hauteur)
        {
            // A new list is assigned here, so after construction listeShape holds exactly these
            // four lines.
            listeShape = new List<Shape>();
            Line lin1 = new Line();
            // Example: longueur 6 and demiLongueur 3 give a span of 9, so the ties sit at Xinit +
            // 3 and Xinit + 6; hauteur 12 puts the rails at Yinit - 12 and Yinit - 10, which is
            // above Yinit because WPF y grows downward.
            lin1.X1 = Xinit + (longueur + demiLongueur) / 3;
            lin1.Y1 = Yinit - hauteur;
            lin1.X2 = Xinit + (longueur + demiLongueur) / 3;
            lin1.Y2 = Yinit - 5 * hauteur / 6;
            paramSkinMoise(lin1);
            listeShape.Add(lin1);
            Line lin2 = new Line();

            lin2.X1 = Xinit;
            lin2.Y1 = Yinit - hauteur;
            lin2.X2 = Xinit + longueur + demiLongueur;
            lin2.Y2 = Yinit - hauteur;
            paramSkinMoise(lin2);

            listeShape.Add(lin2);
            Line lin3 = new Line();
            lin3.X1 = Xinit;
            lin3.Y1 = Yinit - 5 * hauteur / 6;
            lin3.X2 = Xinit + longueur + demiLongueur;
            lin3.Y2 = Yinit - 5 * hauteur / 6;
            paramSkinMoise(lin3);

            listeShape.Add(lin3);
            Line lin4 = new Line();
            lin4.X1 = Xinit + 2 * (longueur + demiLongueur) / 3;
            lin4.Y1 = Yinit - hauteur;
            lin4.X2 = Xinit + 2 * (longueur + demiLongueur) / 3;
            lin4.Y2 = Yinit - 5 * hauteur / 6;
            paramSkinMoise(lin4);
            listeShape.Add(lin4);
        }


    }
}
