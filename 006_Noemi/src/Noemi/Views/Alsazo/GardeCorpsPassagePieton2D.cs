/*
 * Builds a pedestrian-crossing railing drawn as plain orange horizontal rails, reusing the styling
 * and event forwarding of GardeCorps2D.
 */
using System.Collections.Generic;
using System.Windows.Shapes;

namespace Noemi.Views.Alsazo
{
    public class GardeCorpsPassagePieton2D:GardeCorps2D
    {
        /// <summary>
        /// The base constructor runs first, with isOuvert passed as isGCMoise, and fills listeShape
        /// with its plinth and rails. Reassigning the list below drops those shapes from what
        /// retourListeShape returns.
        /// </summary>
        public GardeCorpsPassagePieton2D(float Xinit, float Yinit, float longueur, float hauteur, bool isOuvert):base(Xinit, Yinit, longueur,  hauteur,  isOuvert)
        {
            this.listeShape = new List<Shape>();
            // Lisse M10
            Line lisseH1 = new Line();
            lisseH1.X1 = Xinit;
            // Rails sit at 5/6 and 4/6 of hauteur, plus 2/6 when not open; with hauteur 120 that
            // gives Yinit-100, Yinit-80 and Yinit-40.
            lisseH1.Y1 = Yinit - hauteur * 5f / 6f;
            lisseH1.X2 = Xinit + longueur;
            lisseH1.Y2 = Yinit - hauteur * 5f / 6f;
            this.paramSkinLisseSousLisse(lisseH1);
            this.listeShape.Add(lisseH1);

            // Sous lisse M10
            Line lisseH2 = new Line();
            lisseH2.X1 = Xinit;
            lisseH2.Y1 = Yinit - hauteur * 4f / 6f;
            lisseH2.X2 = Xinit + longueur;
            lisseH2.Y2 = Yinit - hauteur * 4f / 6f;
            this.paramSkinLisseSousLisse(lisseH2);
            this.listeShape.Add(lisseH2);

            if (!isOuvert)
            {
                // Lisse M10
                Line lisseH3 = new Line();
                lisseH3.X1 = Xinit;
                lisseH3.Y1 = Yinit - hauteur * 2f / 6f;
                lisseH3.X2 = Xinit + longueur;
                lisseH3.Y2 = Yinit - hauteur * 2f / 6f;
                this.paramSkinLisseSousLisse(lisseH3);
                this.listeShape.Add(lisseH3);
            }

        }
    }
}
