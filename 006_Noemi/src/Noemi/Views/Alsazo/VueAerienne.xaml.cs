/*
 * Draws a scaled top view of the structure on the plan canvas and redraws it whenever the control
 * is resized. refresh clears the canvas, reads the structure's length and width from the
 * controller and picks one scale that fits both inside fixed margins. It centres the drawing, then
 * asks the controller for dimension annotations, structure shapes, posts and, for net or tarpaulin
 * coverings, covering shapes, adding each list in that order. refresh needs controleurAlsazo to be
 * set beforehand, through the constructor that takes a controller or through setControleur.
 */
using DocumentFormat.OpenXml.VariantTypes;
using Noemi.Controleur;
using System.Text.RegularExpressions;
using System;
using System.Collections.Generic;
using System.Windows.Controls;
using System.Windows.Media.Animation;
using System.Windows.Shapes;
using System.Windows;
using System.Resources;
using Noemi.Presentation;
using Noemi.Metier;
using System.Linq;
using Noemi.Views.Alsazo.Vue;

namespace Noemi.Views.Alsazo
{
    /// <summary>
    /// Logique d'interaction pour VueDessus.xaml
    /// </summary>

    public partial class VueDessus : Window
    {
        Noemi.Controleur.AlsazoControleur controleurAlsazo;
        
        protected ResourceManager maRM;

        /// <summary>
        /// Accepts digits, an optional dot and at most one digit after it: "12.5" and "12." match,
        /// "12.55" does not, and the empty string matches.
        /// </summary>
        public static bool isFloatValue(string text)
        {
            Regex regex = new Regex("^\\d*\\.?\\d?$");
            return regex.IsMatch(text);
        }

        public bool isReglageBasSimple = true;
        /// <summary>
        /// refresh sets these two fields to the structure's drawn width and height in canvas units.
        /// </summary>
        public float WidthStructureRatio;
        public float HeighthStructureRatio;   

        public float XinitWindow;
        public float YinitWindow;
        /// <summary>
        /// Height in canvas units of the annotation band above the top view; refresh sets it to 40.
        /// </summary>
        public float hauteurCotation;
        /// <summary>
        /// L'initialisation de l'interface
        /// </summary>
        public VueDessus()
        {
            InitializeComponent();
            maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
        }
        
        public VueDessus(AlsazoControleur cMulti)
        {
            InitializeComponent();
            controleurAlsazo = cMulti;
            maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
        }



        internal void setControleur(Noemi.Controleur.AlsazoControleur cMulti, Noemi.Presentation.FM_Alsazo MainFenetre)
        {
            controleurAlsazo = cMulti;
        }


        public void refresh()
        {

            this.plan.Children.Clear();

            float hauteurStruct = controleurAlsazo.structureMulti.structure.getHauteurStructureFacade();
            float longueurStruct = controleurAlsazo.structureMulti.structure.getLongueurStructureFacadeAvecNivVide();
            float largeurStruct = controleurAlsazo.structureMulti.structure.getLargeurStructure();

            float longExtGauche = controleurAlsazo.structureMulti.structure.extremiteGauche.longueur;
            float longExtDroite = controleurAlsazo.structureMulti.structure.extremiteDroite.longueur;

            float canvaWidth = (float)this.plan.ActualWidth;
            float canvaHeight = (float)this.plan.ActualHeight;

            float margeX = 35;
            float margeY = 40;

            float epaissCote = 1;

            float longueurTotale = longueurStruct;

            // Scale candidates in canvas units per model unit, across the length and across the
            // width. With an 800x600 canvas, length 20 and width 10, they are 730/20 = 36.5 and
            // 520/10 = 52.
            float ratIWidth = (canvaWidth - (2 * margeX)) / longueurTotale;

            float ratIHeight = (canvaHeight - (2 * margeY)) / (largeurStruct);

            float ratio = ratIWidth;

            // The smaller scale wins so the structure fits both ways, which is 36.5 here. A width
            // of 0 makes the width candidate infinite, so the length scale is kept.
            if (ratIHeight < ratIWidth)
            {
                ratio = ratIHeight;
            }

            float structWidth = longueurStruct * ratio;
            float structHeit = largeurStruct * ratio;
            float origineXt = longExtGauche * ratio;


            float windowWidth = (float)this.plan.ActualWidth - structWidth;
            float windowHeigth = (float)this.plan.ActualHeight - structHeit;

            // canvaXinit is the horizontal start (centred, plus the scaled left end) and canvaYinit
            // the vertical start. The window fields below store them crosswise.
            float canvaXinit = windowWidth / 2 + origineXt;
            // Half the free space centres the drawing: continuing the example, (600-365)/2 = 117.5
            // vertically, and horizontally half of 800-730 plus the scaled left end length.
            float canvaYinit = windowHeigth / 2;

            WidthStructureRatio = structWidth;
            HeighthStructureRatio = structHeit;
            YinitWindow = canvaXinit;
            XinitWindow = canvaYinit;

            // The same index goes to all four controller calls below, so every layer is built for
            // the same index.
            int indexCouple = controleurAlsazo.structureMulti.findIndexGrandeSurfaceStructure();

            float cotationTopY = canvaYinit;

            hauteurCotation = 40;
            
            
            List<FrameworkElement> couchePlanCote = new List<FrameworkElement>();

            couchePlanCote = controleurAlsazo.createListeCotationDessus( canvaXinit , cotationTopY , ratio, (float)this.plan.ActualWidth, (float)this.plan.ActualHeight, hauteurCotation , indexCouple );

            foreach (FrameworkElement val in couchePlanCote)
            {
                this.plan.Children.Add(val);
            }

            // The structure is drawn below the annotation band, so every later layer starts 40
            // units lower than the annotations.
            cotationTopY += hauteurCotation;

            List<Shape> couchePlan = new List<Shape>();

            couchePlan = controleurAlsazo.createListeShapeDessus( canvaXinit , cotationTopY , ratio , indexCouple );

            foreach (Shape val in couchePlan)
            {
                this.plan.Children.Add(val);
            }

            List<FrameworkElement> couchePlanPoteaux = new List<FrameworkElement>();

            couchePlanPoteaux = controleurAlsazo.createListeShapePoteau( canvaXinit , cotationTopY , ratio , indexCouple );

            foreach (FrameworkElement val in couchePlanPoteaux)
            {
                this.plan.Children.Add(val);
            }

            // Covering shapes are added only for a covering type whose idp contains "filet" or
            // equals "bache"; any other type draws none.
            if(controleurAlsazo.structureMulti.structure.optionAmarrage.typeBache.idp.Contains("filet") || controleurAlsazo.structureMulti.structure.optionAmarrage.typeBache.idp == "bache" )
            {
                List<FrameworkElement> couchePlanBache = new List<FrameworkElement>();

                couchePlanBache = controleurAlsazo.createListeShapeBache( canvaXinit , cotationTopY , ratio , indexCouple );

                foreach (FrameworkElement val in couchePlanBache)
                {
                    this.plan.Children.Add(val);
                }

            }


        }

        private void UserControl_SizeChanged(object sender, SizeChangedEventArgs e)
        {
            // Every resize rebuilds the whole drawing from the current ActualWidth and
            // ActualHeight.
            refresh();
        }
    }
}
