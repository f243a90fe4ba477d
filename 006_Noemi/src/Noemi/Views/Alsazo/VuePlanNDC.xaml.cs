/*
 * Draws the structure's front view with its side view to the right on one plan canvas, redrawn on
 * every resize. refresh clears the canvas and fits the facade length, a gap and the side width
 * into the canvas with a single scale. It places the front view through the controller's face
 * shapes and annotations. It then derives a second origin for the side view, shifted when the
 * structure has a pedestrian passage, and adds side shapes, side annotations and, unless isGCInt
 * is set, wall shapes. controleurAlsazo must be set first, through the constructor that takes a
 * controller or through setControleur.
 */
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

namespace Noemi.Views.Alsazo
{
    /// <summary>
    /// Logique d'interaction pour VuePlanNDC.xaml
    /// </summary>

    public partial class VuePlanNDC : Window
    {
        Noemi.Controleur.AlsazoControleur controleurAlsazo;

        protected ResourceManager maRM;

        /// <summary>
        /// Same test as in the top view: digits, an optional dot and at most one digit after it;
        /// the empty string matches.
        /// </summary>
        public static bool isFloatValue(string text)
        {
            Regex regex = new Regex("^\\d*\\.?\\d?$");
            return regex.IsMatch(text);
        }

        public bool isReglageBasSimple = true;

        /// <summary>
        /// L'initialisation de l'interface
        /// </summary>
        public VuePlanNDC()
        {
            InitializeComponent();
            maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
        }

        public VuePlanNDC(AlsazoControleur cMulti)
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

            float hautStruct = controleurAlsazo.structureMulti.structure.getHauteurStructureFacade();
            float longStruct = controleurAlsazo.structureMulti.structure.getLongueurStructureFacadeAvecNivVide();
            float largStruct = controleurAlsazo.structureMulti.structure.getLargeurStructureAvecNivVide();

            float origineX = controleurAlsazo.structureMulti.structure.extremiteGauche.longueur;
            float longueurExtGauche = controleurAlsazo.structureMulti.structure.extremiteGauche.longueur;
            float longueurExtDroite = controleurAlsazo.structureMulti.structure.extremiteDroite.longueur;

            float canvaWidth = (float)this.plan.ActualWidth;
            float canvaHeight = (float)this.plan.ActualHeight;

            float margeX = 35;
            float margeY = 40;

            float ratioEntreMarge = 0.15f;
            float epaissCote = 1;

            // This is the total horizontal extent in model units: facade length, a gap of 1 + 0.15
            // between the views, then the side width.
            float largeurTotale = longStruct + epaissCote + ratioEntreMarge + largStruct;

            // With an 800x600 canvas, facade length 20, side width 8 and height 10, the total is
            // 29.15, which gives 730/29.15 ≈ 25.04 horizontally against 520/10 = 52 vertically.
            float ratIWidth = (canvaWidth - (2 * margeX)) / largeurTotale;

            float ratIHeight = (canvaHeight - (2 * margeY)) / (hautStruct);

            float ratio = ratIWidth;

            // The smaller scale is kept so that both views fit side by side and the height fits
            // too; here that is about 25.04.
            if (ratIHeight < ratIWidth)
            {
                ratio = ratIHeight;
            }

            float structWidth = longStruct * ratio;
            float structTotWidth = largeurTotale * ratio;
            float epaissCoteT = epaissCote * ratio;

            float structHeight = hautStruct * ratio;
            float origineXt = origineX * ratio;

            float windowWidth = (float)this.plan.ActualWidth - structTotWidth;
            float windowHeigth = (float)this.plan.ActualHeight - structHeight;

            // The centred start plus the scaled left end length, as in the top view.
            float canvaXinit = windowWidth / 2 + origineXt;

            float canvaYinit = windowHeigth / 2;

            System.Tuple<System.Collections.Generic.List<System.Windows.Shapes.Shape>, System.Collections.Generic.List<System.Windows.Shapes.Shape>>
                couchePlan = controleurAlsazo.createListeShapeFace(canvaXinit, canvaYinit, ratio);

            // Both lists of the returned pair go on the canvas, the first before the second, so at
            // equal ZIndex the second draws above the first.
            foreach (Shape val in couchePlan.Item1)
            {
                this.plan.Children.Add(val);
            }

            foreach (Shape val in couchePlan.Item2)
            {
                this.plan.Children.Add(val);
            }

            List<FrameworkElement> cpFace = new List<FrameworkElement>();


            cpFace = controleurAlsazo.createListeCotation(canvaXinit, canvaYinit, ratio, (float)this.plan.ActualWidth, (float)this.plan.ActualHeight);


            foreach (FrameworkElement text in cpFace)
            {
                this.plan.Children.Add(text);
            }

            // The side view starts one gap unit after the facade: adding structWidth and the
            // scaled gap of 1 and then subtracting origineXt removes the left end offset again.
            // The extra 0.15 of the gap is counted in the fit but not in this offset, so it
            // remains as slack on the right.
            float canvaXcote = canvaXinit + structWidth + epaissCoteT - origineXt;
            float canvaYcote = canvaYinit;

            if(controleurAlsazo.structureMulti.structure.isPassagePieton)
            {
                // This cast needs rows to hold at least two entries, with the first niveau of the
                // first maille of rows[1] being a NiveauPassagePieton; any other type throws
                // InvalidCastException.
                Noemi.Metier.Volume.NiveauPassagePieton niv = (Noemi.Metier.Volume.NiveauPassagePieton) controleurAlsazo.structureMulti.structure.rows[1].mailles.First().niveaux.First();
                // The side view moves left by half the passage width, scaled: a half width of 0.5
                // at ratio 25 moves it 12.5 units.
                canvaXcote -= (niv.demiLargeurPassagePieton) * ratio ;
        

            }

            List<Shape> couchePlanCote = new List<Shape>();

            couchePlanCote = controleurAlsazo.createListeShapeCote( canvaXcote , canvaYcote, ratio );

            foreach (Shape val in couchePlanCote)
            {
                this.plan.Children.Add(val);
            }

            List<FrameworkElement> cpCote = new List<FrameworkElement>();

            // canvaYinit equals canvaYcote here, so the side annotations share the same top as the
            // side shapes.
            cpCote = controleurAlsazo.createListeCotationCote( canvaXcote , canvaYinit, ratio, (float)this.plan.ActualWidth, (float)this.plan.ActualHeight);

            foreach (FrameworkElement text in cpCote)
            {
                this.plan.Children.Add(text);
            }

            List<Shape> couchePlanMur = new List<Shape>();

            // Wall shapes are drawn only when isGCInt is false; otherwise the side view has no
            // walls.
            if ( ! controleurAlsazo.structureMulti.structure.isGCInt )
            {
                // on creer ici tous les mur du côté
                couchePlanMur = controleurAlsazo.createListeShapeMur( canvaXcote , canvaYcote, ratio );

                foreach (Shape val in couchePlanMur)
                {
                    this.plan.Children.Add(val);
                }

            }
        }

        private void UserControl_SizeChanged(object sender, SizeChangedEventArgs e)
        {
            refresh();
        }
    }

}
