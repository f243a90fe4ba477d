/*
 * Draws a pedestrian-crossing beam as two chords and two verticals spanning longueur plus
 * demiLongueur, using the styling and event forwarding of Poutre2D.
 */
using System.Collections.Generic;
using System.Windows.Shapes;

namespace Noemi.Views.Alsazo
{
    public class Poutre2PassagePieton : Poutre2D
    {
        /// <summary>
        /// Poutre2D's constructor draws its truss first; reassigning listeShape here discards it,
        /// so only the four lines below are returned.
        /// </summary>
        public Poutre2PassagePieton(float Xinit, float Yinit, float longueur, float hauteur,float demiLongueur,bool isInt):base(Xinit, Yinit,longueur,hauteur)
        {
            this.listeShape = new List<Shape>();
            Line lineMilieu = new Line();
            // Verticals sit at one and two thirds of the total span and run between the chords,
            // which lie hauteur and five sixths of hauteur above Yinit. With longueur 90,
            // demiLongueur 30 and hauteur 60, the chords lie at Yinit-60 and Yinit-50 from Xinit
            // to Xinit+120, and the verticals at Xinit+40 and Xinit+80.
            lineMilieu.X1 = Xinit + (longueur+demiLongueur) / 3f;
            lineMilieu.Y1 = Yinit - hauteur;
            lineMilieu.X2 = Xinit + (longueur + demiLongueur) / 3f;
            lineMilieu.Y2 = Yinit - (float)((double)(5 * hauteur / 6));
            this.paramSkinMoise(lineMilieu);
            this.listeShape.Add(lineMilieu);

            //MISE
            Line lineMiseSup = new Line();
            lineMiseSup.X1 = Xinit; 
            lineMiseSup.Y1 = Yinit - hauteur;
            lineMiseSup.X2 = Xinit + longueur + demiLongueur;
            lineMiseSup.Y2 = Yinit - hauteur;
            this.paramSkinMoise(lineMiseSup);
            this.listeShape.Add(lineMiseSup);
            Line lineMiseInf = new Line();
           
            lineMiseInf.X1 = Xinit;
            lineMiseInf.Y1 = Yinit - (float)((double)(5 * hauteur / 6));
            lineMiseInf.X2 = Xinit + longueur + demiLongueur;
            lineMiseInf.Y2 = Yinit - (float)((double)(5 * hauteur / 6));
            this.paramSkinMoise(lineMiseInf);
            this.listeShape.Add(lineMiseInf);

            Line lineMilieuSup = new Line();
            lineMilieuSup.X1 = Xinit + 2f * (longueur + demiLongueur) / 3f;
            lineMilieuSup.Y1 = Yinit - hauteur;
            lineMilieuSup.X2 = Xinit + 2f * (longueur + demiLongueur) / 3f;
            lineMilieuSup.Y2 = Yinit - (float)(5 * hauteur / 6);
            this.paramSkinMoise(lineMilieuSup);
            this.listeShape.Add(lineMilieuSup);
        }
    }
}
