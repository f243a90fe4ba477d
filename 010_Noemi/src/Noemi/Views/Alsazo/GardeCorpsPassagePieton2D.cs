/*
 * Draws the horizontal rails of a pedestrian-passage guardrail: a top rail at 5/6 of the height
 * and a mid rail at 4/6, measured upward from Yinit because canvas Y grows downward. A toe board
 * at 2/6 is drawn only when isOuvert is false. With Yinit 300 and hauteur 60, the lines sit at y
 * 250, 260 and 280.
 */
using Noemi.Metier;
using Noemi.Metier.Volume;
using System.Collections.Generic;
using System.Windows.Shapes;

namespace Noemi.Views.Alsazo
{
    public class GardeCorpsPassagePieton2D : GardeCorps2D
    {

        public GardeCorpsPassagePieton2D(float Xinit, float Yinit, float longueur, float hauteur, bool isOuvert) : base(Xinit,  Yinit,  longueur,  hauteur, isOuvert)
        {
            // A new list, so listeShape holds only the lines drawn below.
            listeShape = new List<Shape>();
            //trace de la lisses
            Line lisse = new Line();
            lisse.X1 = Xinit;
            lisse.Y1 = (Yinit - hauteur * 5 / 6);
            lisse.X2 = (Xinit + longueur);
            lisse.Y2 = (Yinit - hauteur * 5 / 6);
            paramSkinLisseSousLisse(lisse);
            listeShape.Add(lisse);

            Line sousLisse = new Line();
            sousLisse.X1 = Xinit;
            sousLisse.Y1 = (Yinit - hauteur * 4 / 6);
            sousLisse.X2 = (Xinit + longueur);
            sousLisse.Y2 = (Yinit - hauteur * 4 / 6);
            paramSkinLisseSousLisse(sousLisse);
            listeShape.Add(sousLisse);

            //trace de la plinthe si l'escalier n'est pas ouvert sur l'extérieur 
            if (!isOuvert)
            {
                Line plinthe = new Line();
                plinthe.X1 = Xinit;
                plinthe.Y1 = Yinit - hauteur * 2 / 6;
                plinthe.X2 = (Xinit + longueur);
                plinthe.Y2 = (Yinit - hauteur * 2 / 6);
                paramSkinLisseSousLisse(plinthe);
                listeShape.Add(plinthe);
            }

        }


    }

}
