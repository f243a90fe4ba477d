/*
 * Window that draws the elevation of the controller's structure onto the plan panel. It shows the
 * front face with its dimensions and, beside it, the side view with its dimensions and, unless
 * isGCInt is set, wall shapes. refresh clears plan and fits the total width (front length, a gap
 * of 1, 0.15 and the width) and the facade height into the panel at one scale. It then passes an
 * origin and that ratio to each controller builder. refresh runs again on every size change.
 */
using Noemi.Metier.Volume;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Shapes;
using Noemi.Bibliotheque;
using Noemi.Controleur;
using Noemi.Presentation;

namespace Noemi.Views.Alsazo
{
    public partial class VuePlanNDC : Window
    {

        private AlsazoControleur controleurAlsazo;
        protected System.Resources.ResourceManager maRM;

        /// <summary>
        /// Accepts digits with at most one digit after an optional point: "3.5" matches, "3.55"
        /// does not.
        /// </summary>
        public static bool isFloatValue(string text)
        {
            Regex regex = new Regex(@"^\d*\.?\d?$");
            return regex.IsMatch(text);
        }


        public bool isReglageBasSimple = true;



        public VuePlanNDC()
        {
            InitializeComponent();
            maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());

        }

        public VuePlanNDC(AlsazoControleur cMulti) { 
            InitializeComponent();
            this.controleurAlsazo = cMulti;
            maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());

        }

        internal void setControleur(AlsazoControleur cMulti, FM_Alsazo MainFenetre)
        {
            controleurAlsazo = cMulti;
        }

        public void refresh()
        {

            plan.Children.Clear();

            StructureAlsazo stru = controleurAlsazo.structureMulti;
            float hauteurStructure = stru.structure.getHauteurStructureFacade();
            float longueurStructure = stru.structure.getLongueurStructureFacadeAvecNivVide();
            float largeurStructure = stru.structure.getLargeurStructureAvecNivVide();
            float xinitstructure = stru.structure.extremiteGauche.longueur;
            float xexitStructure = stru.structure.extremiteDroite.longueur;

            float widthFenetre = (float)plan.ActualWidth-70;
            float heightFenetre = (float)plan.ActualHeight-80;





            float ecartClotureFacade = 0.15f;
            float existeMurIgloo = 1;



            float ratioX;
            float ratioY;
            float lenghtStructure;

            // The side view sits after the front, so the width is added to the front length
            // together with the gaps.
            lenghtStructure = longueurStructure + existeMurIgloo + ecartClotureFacade + largeurStructure;

            ratioX = (widthFenetre) / (lenghtStructure );
            ratioY = (heightFenetre) / (hauteurStructure);

            // Example: panel 1070 x 480, length 10, width 3.85, height 8 give a total of 15,
            // ratioX 1000/15 ≈ 66.7 and ratioY 400/8 = 50, so ratio 50. Then w 500, wTotal 750,
            // xdeb 50, and with a left end of 0.5, x0 25, x = (1070 - 750)/2 + 25 = 185 and y =
            // 40.
            float ratio = ratioX;
            if (ratioY < ratioX)
            {
                ratio = ratioY;
            }

            float w = longueurStructure  * ratio;
            float wTotal = (lenghtStructure )*ratio;
            float xdeb = existeMurIgloo * ratio;
            float h = hauteurStructure*ratio;
            float x0 = xinitstructure*ratio;

            float xinitStru = (float)plan.ActualWidth-wTotal;
            float yinitStru = (float)plan.ActualHeight-h;

            float x = xinitStru / 2 + x0;
            float y = yinitStru / 2;

            // Création des faces alsazo pour les doubles
            System.Tuple<List<Shape>, List<Shape>> v = controleurAlsazo.createListeShapeFace(x,y,ratio);
            foreach (Shape p in v.Item1)
            {
                plan.Children.Add(p);
            }
            foreach (Shape p in v.Item2)
            {
                plan.Children.Add(p);
            }

            // Création des cotations face alsazo pour les doubles faces
            List<FrameworkElement> lglo = controleurAlsazo.createListeCotation(x,y,ratio,(float)plan.ActualWidth,(float)plan.ActualHeight);
            foreach (FrameworkElement p in lglo)
            {
                plan.Children.Add(p);
            }


            // Subtracting x0 goes back to the left edge of the whole drawing, then the front
            // length and the gap of 1 are added; in the example, 185 + 500 + 50 - 25 = 710. The
            // 0.15 counts in the fit but not in this offset.
            float xGalerie = x + w + xdeb - x0;
            float yGalerie = y;


            if (controleurAlsazo.structureMulti.structure.isPassagePieton)
            {
                // Requires the first level of the first mesh of row 1 to be a NiveauPassagePieton;
                // the cast throws InvalidCastException for any other type.
                NiveauPassagePieton NPP = (NiveauPassagePieton)controleurAlsazo.structureMulti.structure.rows[1].mailles.First().niveaux.First();
                // Moves the side view left by half the passage width, converted to screen units.
                xGalerie -= NPP.demiLargeurPassagePieton * ratio;
            }


            // Création des shapes croisillon pour les galeries en alsazo
            List<Shape> relist2 = controleurAlsazo.createListeShapeCote(xGalerie, yGalerie, ratio);
            foreach (Shape p in relist2)
            {
                plan.Children.Add(p);
            }
            //Cotation des galeries en alsazo
            List<FrameworkElement> lglo2 = controleurAlsazo.createListeCotationCote(xGalerie, y, ratio, (float)plan.ActualWidth, (float)plan.ActualHeight);
            foreach (FrameworkElement p in lglo2)
            {
                plan.Children.Add(p);
            }


            // Création des shapes de mur
            List<Shape> lglo3 = new List<Shape>();
            // With isGCInt set, the list stays empty and no walls are drawn.
            if (!controleurAlsazo.structureMulti.structure.isGCInt)
            {
                lglo3 = controleurAlsazo.createListeShapeMur(xGalerie, yGalerie, ratio);
            }

            foreach (Shape p in lglo3)
            {
                plan.Children.Add(p);
            }

        }

        private void UserControl_SizeChanged(object sender, SizeChangedEventArgs e)
        {
            refresh();
        }
    }
}
