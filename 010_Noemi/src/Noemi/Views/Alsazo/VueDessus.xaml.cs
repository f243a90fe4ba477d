/*
 * Window that draws the top view of the controller's structure onto the plan panel. refresh
 * empties plan and fits the structure's facade length and depth into the panel at one scale. It
 * then adds, in order, the dimension lines, the structure shapes, the posts and, for net or tarp
 * coverings, the tarp shapes; the controller builds all of them from the same origin and ratio.
 * refresh runs on every size change. Its computed origin, scaled size and dimension band height
 * are kept in public fields.
 */
using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Shapes;
using Noemi.Bibliotheque;
using Noemi.Controleur;
using Noemi.Metier.Volume;
using Noemi.Presentation;

namespace Noemi.Views.Alsazo
{
    public partial class VueDessus : Window
    {

        private AlsazoControleur controleurAlsazo;
        protected System.Resources.ResourceManager maRM;

        public float WidthStructureRatio;
        public float HeighthStructureRatio;
        public float XinitWindow;
        public float YinitWindow;
        public float hauteurCotation;

        /// <summary>
        /// Accepts digits with at most one digit after an optional point: "12.5" and "12." match,
        /// "12.55" does not.
        /// </summary>
        public static bool isFloatValue(string text)
        {
            Regex regex = new Regex(@"^\d*\.?\d?$");
            return regex.IsMatch(text);
        }


        public bool isReglageBasSimple = true;



        public VueDessus()
        {
            InitializeComponent();
            maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());

        }

        public VueDessus(AlsazoControleur cMulti) { 
            InitializeComponent();
            this.controleurAlsazo = cMulti;
            maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());

        }

        internal void setControleur(AlsazoControleur cMulti, FM_Alsazo MainFenetre)
        {
            controleurAlsazo = cMulti;
        }

        /// <summary>
        /// Permet de réactualiser toutes les shapes en fonction de la taille de la fenêtre
        /// </summary>
        public void refresh()
        {
            plan.Children.Clear();

            StructureAlsazo stru = controleurAlsazo.structureMulti;
            float hauteurStructure = stru.structure.getHauteurStructureFacade();
            float longueurStructure = stru.structure.getLongueurStructureFacadeAvecNivVide();
            float profondeurStructure = stru.structure.getLargeurStructure();
            float xinitstructure = stru.structure.extremiteGauche.longueur;
            float xexitStructure = stru.structure.extremiteDroite.longueur;

            // The panel size minus 70 and minus 80 is the area the structure must fit into.
            float widthFenetre = (float)plan.ActualWidth - 70;
            float heightFenetre = (float)plan.ActualHeight - 80;





            float ratioX;
            float ratioY;
            float lenghtStructure;

            lenghtStructure = longueurStructure;

            ratioX = (widthFenetre) / (lenghtStructure);
            ratioY = (heightFenetre) / (profondeurStructure);

            // Taking the smaller ratio keeps both dimensions inside the panel. Example: panel 1070
            // x 580, length 20, depth 5 give ratioX 1000/20 = 50 and ratioY 500/5 = 100, so ratio
            // 50, w 1000, h 250. With a left end of 1, x = (1070 - 1000)/2 + 50 = 85 and y = (580
            // - 250)/2 = 165.
            float ratio = ratioX;
            if (ratioY < ratioX)
            {
                ratio = ratioY;
            }

            float w = (lenghtStructure) * ratio;
            float h = (profondeurStructure) * ratio;
            float xdeb = (xinitstructure)*ratio;

            float xinitStru = (float)plan.ActualWidth - w;
            float yinitStru = (float)plan.ActualHeight - h;

            float x = xinitStru / 2 + xdeb;
            float y = yinitStru / 2;

            WidthStructureRatio = w;
            HeighthStructureRatio = h;
            // YinitWindow receives the horizontal origin x and XinitWindow the vertical origin y;
            // code reading these fields must use them that way.
            YinitWindow = x;
            XinitWindow = y;



            int indexGrandeSurface = controleurAlsazo.structureMulti.findIndexGrandeSurfaceStructure();


            float yinitcota = y;
            float hauteurcota = 40;
            hauteurCotation = hauteurcota;


            List<FrameworkElement> lglo = controleurAlsazo.createListeCotationDessus(x, yinitcota, ratio, (float)plan.ActualWidth, (float)plan.ActualHeight, hauteurcota, indexGrandeSurface);
            foreach (FrameworkElement p in lglo)
            {
                plan.Children.Add(p);
            }


            // Shapes start below the 40-pixel dimension band, so the band and the drawing do not
            // overlap.
            yinitcota += hauteurcota;



            List<Shape> lglo1 = controleurAlsazo.createListeShapeDessus(x, yinitcota, ratio,indexGrandeSurface);
            foreach (Shape p in lglo1)
            {
                plan.Children.Add(p);
            }



            {

                List<FrameworkElement> lglopot = controleurAlsazo.createListeShapePoteau(x, yinitcota, ratio, indexGrandeSurface);
                foreach (FrameworkElement p in lglopot)
                {
                    plan.Children.Add(p);
                }
            }


            // Tarp shapes are added only when the covering idp contains "filet" or equals "bache";
            // added last, they are drawn over the earlier children.
            if(controleurAlsazo.structureMulti.structure.optionAmarrage.typeBache.idp.Contains("filet")|| controleurAlsazo.structureMulti.structure.optionAmarrage.typeBache.idp=="bache")
            {
                List<FrameworkElement> lglobache = controleurAlsazo.createListeShapeBache(x, yinitcota, ratio, indexGrandeSurface);
                foreach (FrameworkElement p in lglobache)
                {
                    plan.Children.Add(p);
                }
            }
        }

        /// <summary>
        /// refresh reads ActualWidth and ActualHeight, so redrawing after each resize rescales
        /// everything to the new size.
        /// </summary>
        private void UserControl_SizeChanged(object sender, SizeChangedEventArgs e)
        {
            refresh();
        }
    }
}
