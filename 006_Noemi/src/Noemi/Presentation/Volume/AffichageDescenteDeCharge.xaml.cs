/*
 * Draws a top-down plan of a volume structure showing the load carried at each corner of every
 * maille. refreshCanva works out one scale factor from the structure's length and width and from
 * the control's actual size, and places a top-left origin. It then asks createListeCarre for one
 * gray rectangle per maille and createListeElements for a coloured box and a load label at each of
 * the four corners of each maille. Both builders walk rows bottom-up and mailles left to right
 * from the same origin and ratio, which is what makes their shapes line up. The whole drawing is
 * rebuilt from myStructure on each call, including on every resize.
 */
using Noemi.Metier;
using Noemi.Metier.Volume;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Shapes;

namespace Noemi.Presentation.Volume
{
    /// <summary>
    /// Interaction logic for AffichageDescenteDeCharge.xaml
    /// </summary>
    public partial class AffichageDescenteDeCharge : UserControl
    {
        /// <summary>
        /// Read on every redraw. Assigning it directly does not redraw, so call refreshCanva
        /// afterwards. While it is null, refreshCanva leaves the plan empty.
        /// </summary>
        public om_StructureVolume myStructure;

        /// <summary>
        /// myStructure is still null here, so the refreshCanva call only clears the plan.
        /// </summary>
        public AffichageDescenteDeCharge()
        {         
            InitializeComponent();
            refreshCanva();
        }

        /// <summary>
        /// Before layout, ActualWidth and ActualHeight are 0, so this first draw gets a ratio of 0
        /// and collapses to a point. The SizeChanged handler draws again once the real size is
        /// known.
        /// </summary>
        public AffichageDescenteDeCharge(Noemi.Metier.om_StructureVolume myStructure)
        {
            InitializeComponent();
            // The structure must be assigned before refreshCanva, which returns without drawing
            // while it is null.
            this.myStructure = myStructure;
            refreshCanva();
        }

        /// <summary>
        /// Rebuilds the whole plan from myStructure. Nothing is drawn while it is unset. The
        /// drawing is scaled against a reference view of 600 by 450, then rescaled to the control's
        /// actual size.
        /// </summary>
        public void refreshCanva()
        {
            /// effacer tout les elements
            this.plan.Children.Clear();
            // The return comes after the clear, so setting myStructure to null and redrawing
            // leaves an empty plan.
            if (this.myStructure == null)
            {
                return;
            }
            
            // création du décalage en longueur de l'entièreté du dessin
            float empatementConsole = 0;

            float longueurStructure = this.myStructure.LongueurStructure;
            float largeurStructure = (float)this.myStructure.LargeurStructure;

            // Only NiveauConsole levels at the left end move the drawing. The stored offset is
            // such a level's length divided by 100. It is later multiplied by ratio to become a
            // horizontal shift.
            if (this.myStructure.structure.extremiteGauche != null)
            {
                foreach (INiveau item in this.myStructure.structure.extremiteGauche.niveaux)
                {
                    if (item is NiveauConsole && empatementConsole < item.longueurNiv) 
                    {                        
                        empatementConsole = item.longueurNiv / 100;
                    }
                }
            }

            // position initiale du plan de la structure dans le canvas
            float longueurCanvas = 600;
            float largeurCanvas = 450;

            float marge = 15;
            float margeStructure = 40;

            // ratioReel is the structure's width when its length is stretched across the 600
            // reference length. Example: length 20 and width 10 give 300, which fits under 450, so
            // the scale is (600 - 2*15)/20 = 28.5 per unit. Length 10 and width 10 give 600, which
            // is over 450, so the width governs with (450 - 40)/10 = 41.
            float ratioReel = largeurStructure * longueurCanvas / longueurStructure;
            float ratioLargeurCanvas = (longueurCanvas - 2 * marge) / longueurStructure;
            if (ratioReel > largeurCanvas)
            {
                ratioLargeurCanvas = (largeurCanvas - margeStructure) / largeurStructure;
            }           

            // ratio qui définit la taille du plan dans le canvas
            float ratio = 50;

            // The actual size is expressed as a percentage of the 600 by 450 reference. Taking the
            // smaller of the two percentages keeps the plan inside both dimensions. Example: a
            // 1200 by 450 control gives 200 and 100, so ratioMin is 100 and a 28.5 scale stays at
            // 28.5.
            float largeurCanvasActualise = (float)this.plan.ActualWidth * 100 / longueurCanvas;
            float hauteurCanvasActualise = (float)this.plan.ActualHeight * 100 / largeurCanvas;

            float ratioMin = largeurCanvasActualise < hauteurCanvasActualise ? largeurCanvasActualise : hauteurCanvasActualise;
            ratio = (ratioLargeurCanvas * ratioMin) / 100;

            // The drawn size of the plan in screen units. The free space left around it decides
            // where it is placed.
            float longueur = longueurStructure * ratio;
            float largeur = largeurStructure * ratio ;
            float longueurConsole = ratio * empatementConsole; //décalage à droite dans le dessin causé par les consoles à l'extrémité

            // position initiale du coin haut gauche pour affichage centré dans le canvas
            float Xinit = (float)this.plan.ActualWidth - longueur ;
            float Yinit = (float)this.plan.ActualHeight - largeur;

            // The free horizontal space is split evenly, then the plan is pushed right by the
            // scaled console offset. The free vertical space is divided by 1.5, so two thirds of
            // it sit above the plan and one third below. Yinit2 is the plan's top edge; both
            // builders derive the bottom edge from it.
            float Xinit2 = Xinit / 2 + longueurConsole;
            float Yinit2 = (float)Yinit / 1.5F;

            List<FrameworkElement> elements = new List<FrameworkElement>();

            elements = createListeElements(Xinit2, Yinit2, ratio);

            List<FrameworkElement> carres = new List<FrameworkElement>();

            carres = createListeCarre(Xinit2, Yinit2, ratio);

            // on dessine les carrés en dernier pour ne pas masquer les textes des charges surlignés
            foreach (FrameworkElement element in carres)
            {
                // Children added later render on top, so the gray maille rectangles go in first
                // and the corner boxes and labels from createListeElements cover them.
                this.plan.Children.Add(element);
            }

            foreach (FrameworkElement element in elements)
            {
                this.plan.Children.Add(element);
            }
        }

        /// <summary>
        /// Every coordinate depends on ActualWidth and ActualHeight, so any resize rebuilds the
        /// plan from scratch.
        /// </summary>
        private void UserControl_SizeChanged(object sender, SizeChangedEventArgs e)
        {
            refreshCanva();
        }

        /// <summary>
        /// créé la liste des elements à ajouter au canvas pour affichage du plan et des descentes de charges
        /// </summary>
        /// <param name="Xinit">X initial</param>
        /// <param name="Yinit">Y initial</param>
        /// <param name="ratioEchelle">ratio pour définir la taille des composants</param>
        /// <returns></returns>
        public List<FrameworkElement> createListeElements(float Xinit, float Yinit, float ratioEchelle)
        {
            // Expects myStructure to be set; refreshCanva checks this before calling. Each maille
            // adds eight elements: for each corner, a box followed by its label.
            List<FrameworkElement> elements = new List<FrameworkElement>();

            // création de la taille d'un symbole : texte + rectangle autour du texte
            int margeRectangleLargeur = 15;
            // Each corner box spans 2*25 = 50 units horizontally and 2*15 = 30 units vertically
            // around the corner point. The label offsets use the integer halves 25/2 = 12 and 15/2
            // = 7.
            int margeRectangleLongueur = 25;

            // on initialise les coordonnées du canvas
            float canvasY = Yinit + (float)this.myStructure.LargeurStructure * ratioEchelle;

            // canvasY starts on the bottom edge of the plan, which is the top edge Yinit plus the
            // scaled width. It moves up one row at a time, because the WPF y axis grows downward.
            SolidColorBrush chargeOK = Brushes.LimeGreen;
            SolidColorBrush chargeNOK = Brushes.IndianRed;

            // Rows are drawn from the bottom up. Within a row, canvasX restarts at Xinit and moves
            // right by each maille's scaled length, the same walk that createListeCarre does.
            foreach (StructureRow row in this.myStructure.structure.rows)
            {
                float canvasX = Xinit;
                foreach (MailleVolume maille in row.mailles)
                {      
                    // One accumulator per corner. Each one sums that corner's post list over all
                    // levels of the maille. The Deg accumulators gather chargeDegagement the same
                    // way.
                    PoidsDetails myPoidsAvantDroite = new PoidsDetails();
                    PoidsDetails myPoidsAvantGauche = new PoidsDetails();
                    PoidsDetails myPoidsArriereDroite = new PoidsDetails();
                    PoidsDetails myPoidsArriereGauche = new PoidsDetails();

                    PoidsDetails myPoidsAvantDroiteDeg = new PoidsDetails();
                    PoidsDetails myPoidsAvantGaucheDeg = new PoidsDetails();
                    PoidsDetails myPoidsArriereDroiteDeg = new PoidsDetails();
                    PoidsDetails myPoidsArriereGaucheDeg = new PoidsDetails();

                    foreach (INiveau niveau in maille.niveaux)
                    {
                        myPoidsAvantDroite.AddPoids(niveau.listePetitsPoteauxAvantDroit.descenteDeCharge.chargeTotal());
                        myPoidsAvantGauche.AddPoids(niveau.listePetitsPoteauxAvantGauche.descenteDeCharge.chargeTotal());
                        myPoidsArriereDroite.AddPoids(niveau.listePetitsPoteauxArriereDroit.descenteDeCharge.chargeTotal());
                        myPoidsArriereGauche.AddPoids(niveau.listePetitsPoteauxArriereGauche.descenteDeCharge.chargeTotal());

                        myPoidsAvantDroiteDeg.AddPoids(niveau.listePetitsPoteauxAvantDroit.descenteDeCharge.chargeDegagement);
                        myPoidsAvantGaucheDeg.AddPoids(niveau.listePetitsPoteauxAvantGauche.descenteDeCharge.chargeDegagement);
                        myPoidsArriereDroiteDeg.AddPoids(niveau.listePetitsPoteauxArriereDroit.descenteDeCharge.chargeDegagement);
                        myPoidsArriereGaucheDeg.AddPoids(niveau.listePetitsPoteauxArriereGauche.descenteDeCharge.chargeDegagement);
                    }

                    // coté avant droit
                    TextBlock chargeTBAD = new TextBlock
                    {
                        Text = ((int)myPoidsAvantDroite.calculTotal).ToString(),
                        FontSize = 15,
                        HorizontalAlignment = HorizontalAlignment.Stretch,
                        VerticalAlignment = VerticalAlignment.Stretch,
                        TextAlignment = TextAlignment.Center
                    };
                    // Front corners sit on the maille's bottom edge at canvasY. Right corners sit
                    // at canvasX plus the scaled maille length. The Margin's left and top place
                    // the label slightly left of and above the corner point.
                    chargeTBAD.Margin = new Thickness(canvasX + maille.longueur * ratioEchelle - margeRectangleLongueur / 2, canvasY - margeRectangleLargeur / 2, 0, 0);

                    // on l'entoure d'un rectangle rouge si problème de charge à l'extrémité supérieure
                    Polygon casePolygonAD = new Polygon();

                    // The displayed figure and the OK test both use calculTotal truncated to int,
                    // so a total of 1234.9 is shown and checked as 1234.
                    if (this.myStructure.poidsPoteau.isChargePoteauOK((int)myPoidsAvantDroite.calculTotal))
                    {
                        casePolygonAD.Fill = chargeOK;
                    }
                    else
                    {
                        casePolygonAD.Fill = chargeNOK;
                    }                                      
                    
                    casePolygonAD.Stroke = Brushes.Black;

                    // The points run bottom-left, bottom-right, top-right, top-left around the
                    // corner, giving a 50 by 30 box.
                    Point point1 = new Point(canvasX + maille.longueur * ratioEchelle - margeRectangleLongueur, 
                        canvasY + margeRectangleLargeur);
                    Point point2 = new Point(canvasX + maille.longueur * ratioEchelle + margeRectangleLongueur, 
                        canvasY + margeRectangleLargeur);
                    Point point3 = new Point(canvasX + maille.longueur * ratioEchelle + margeRectangleLongueur, 
                        canvasY - margeRectangleLargeur);
                    Point point4 = new Point(canvasX + maille.longueur * ratioEchelle - margeRectangleLongueur, 
                        canvasY - margeRectangleLargeur);

                    casePolygonAD.Points.Add(point1);
                    casePolygonAD.Points.Add(point2);
                    casePolygonAD.Points.Add(point3);
                    casePolygonAD.Points.Add(point4);

                    // The box is added before its label so the label renders over it.
                    elements.Add(casePolygonAD);
                    elements.Add(chargeTBAD);

                    // coté avant gauche
                    TextBlock chargeTBAG = new TextBlock
                    {
                        Text = ((int)myPoidsAvantGauche.calculTotal).ToString(),
                        FontSize = 15,
                        HorizontalAlignment = HorizontalAlignment.Stretch,
                        VerticalAlignment = VerticalAlignment.Stretch,
                        TextAlignment = TextAlignment.Center
                    };
                    // Left corners sit at canvasX, which equals the previous maille's right-corner
                    // x. After the first maille of a row, this box and label are drawn over the
                    // neighbour's right-corner ones. Example: with mailles of scaled length 100
                    // starting at x=50, the first maille's right corner and the second maille's
                    // left corner are both at x=150.
                    chargeTBAG.Margin = new Thickness(canvasX - margeRectangleLongueur / 2, canvasY - margeRectangleLargeur / 2, 0, 0);

                    // on l'entoure d'un rectangle rouge si problème de charge à l'extrémité supérieure
                    Polygon casePolygonAG = new Polygon();
                    if (this.myStructure.poidsPoteau.isChargePoteauOK((int)myPoidsAvantGauche.calculTotal))
                    {
                        casePolygonAG.Fill = chargeOK;
                    }
                    else
                    {
                        casePolygonAG.Fill = chargeNOK;
                    }
                    casePolygonAG.Stroke = Brushes.Black;

                    Point point5 = new Point(canvasX - margeRectangleLongueur,            canvasY + margeRectangleLargeur);
                    Point point6 = new Point(canvasX + margeRectangleLongueur,            canvasY + margeRectangleLargeur);
                    Point point7 = new Point(canvasX + margeRectangleLongueur,            canvasY - margeRectangleLargeur);
                    Point point8 = new Point(canvasX - margeRectangleLongueur,            canvasY - margeRectangleLargeur);

                    casePolygonAG.Points.Add(point5);
                    casePolygonAG.Points.Add(point6);
                    casePolygonAG.Points.Add(point7);
                    casePolygonAG.Points.Add(point8);

                    elements.Add(casePolygonAG);
                    elements.Add(chargeTBAG);

                    // coté arriere droit
                    TextBlock chargeTBRD = new TextBlock
                    {
                        Text = ((int)myPoidsArriereDroite.calculTotal).ToString(),
                        FontSize = 15,
                        HorizontalAlignment = HorizontalAlignment.Stretch,
                        VerticalAlignment = VerticalAlignment.Stretch,
                        TextAlignment = TextAlignment.Center,
                    };
                    // Rear corners sit on the maille's top edge, at canvasY minus the scaled
                    // myFile.largeur, not at the row's largeur that is used to advance canvasY.
                    chargeTBRD.Margin = new Thickness(canvasX + maille.longueur * ratioEchelle - margeRectangleLongueur / 2, canvasY - maille.myFile.largeur * ratioEchelle - margeRectangleLargeur / 2, 0, 0);

                    // on l'entoure d'un rectangle rouge si problème de charge à l'extrémité supérieure
                    Polygon casePolygonRD = new Polygon();
                    if (this.myStructure.poidsPoteau.isChargePoteauOK((int)myPoidsArriereDroite.calculTotal))
                    {
                        casePolygonRD.Fill = chargeOK;
                    }
                    else
                    {
                        casePolygonRD.Fill = chargeNOK;
                    }
                    casePolygonRD.Stroke = Brushes.Black;

                    Point point9 =  new Point(canvasX + maille.longueur * ratioEchelle - margeRectangleLongueur,    canvasY - maille.myFile.largeur * ratioEchelle + margeRectangleLargeur);
                    Point point10 = new Point(canvasX + maille.longueur * ratioEchelle + margeRectangleLongueur, canvasY - maille.myFile.largeur * ratioEchelle + margeRectangleLargeur);
                    Point point11 = new Point(canvasX + maille.longueur * ratioEchelle + margeRectangleLongueur, canvasY - maille.myFile.largeur * ratioEchelle - margeRectangleLargeur);
                    Point point12 = new Point(canvasX + maille.longueur * ratioEchelle - margeRectangleLongueur, canvasY - maille.myFile.largeur * ratioEchelle - margeRectangleLargeur);

                    casePolygonRD.Points.Add(point9);
                    casePolygonRD.Points.Add(point10);
                    casePolygonRD.Points.Add(point11);
                    casePolygonRD.Points.Add(point12);

                    elements.Add(casePolygonRD);
                    elements.Add(chargeTBRD);

                    // coté arriere gauche
                    TextBlock chargeTBRG = new TextBlock
                    {
                        Text = ((int)myPoidsArriereGauche.calculTotal).ToString(),
                        FontSize = 15,
                        HorizontalAlignment = HorizontalAlignment.Stretch,
                        VerticalAlignment = VerticalAlignment.Stretch,
                        TextAlignment = TextAlignment.Center,
                    };
                    // Same top-edge position as the rear right corner, but at canvasX.
                    chargeTBRG.Margin = new Thickness(canvasX - margeRectangleLongueur / 2, canvasY - maille.myFile.largeur * ratioEchelle - margeRectangleLargeur / 2, 0, 0);

                    // on l'entoure d'un rectangle rouge si problème de charge à l'extrémité supérieure
                    Polygon casePolygonRG = new Polygon();
                    if (this.myStructure.poidsPoteau.isChargePoteauOK((int)myPoidsArriereGauche.calculTotal))
                    {
                        casePolygonRG.Fill = chargeOK;
                    }
                    else
                    {
                        casePolygonRG.Fill = chargeNOK;
                    }
                    casePolygonRG.Stroke = Brushes.Black;

                    Point point13 = new Point(canvasX - margeRectangleLongueur,     canvasY - maille.myFile.largeur * ratioEchelle + margeRectangleLargeur);
                    Point point14 = new Point(canvasX + margeRectangleLongueur,    canvasY - maille.myFile.largeur * ratioEchelle + margeRectangleLargeur);
                    Point point15 = new Point(canvasX + margeRectangleLongueur,    canvasY - maille.myFile.largeur * ratioEchelle - margeRectangleLargeur);
                    Point point16 = new Point(canvasX - margeRectangleLongueur,     canvasY - maille.myFile.largeur * ratioEchelle - margeRectangleLargeur);

                    casePolygonRG.Points.Add(point13);
                    casePolygonRG.Points.Add(point14);
                    casePolygonRG.Points.Add(point15);
                    casePolygonRG.Points.Add(point16);

                    elements.Add(casePolygonRG);
                    elements.Add(chargeTBRG);

                    // Move to the next maille's left edge.
                    canvasX = canvasX + maille.longueur * ratioEchelle;
                }
                // The next row starts row.largeur scaled units higher. A row of zero width would
                // be drawn on the same line as the one before it.
                canvasY = canvasY - row.largeur * ratioEchelle;
            }

            return elements;
        }

        /// <summary>
        /// créé la liste des carrés des mailles
        /// </summary>
        /// <param name="Xinit">X initial</param>
        /// <param name="Yinit">Y initial</param>
        /// <param name="ratioEchelle">ratio pour définir la taille des composants</param>
        /// <returns></returns>
        public List<FrameworkElement> createListeCarre(float Xinit, float Yinit, float ratioEchelle)
        {
            // Must walk rows and mailles exactly as createListeElements does, from the same Xinit,
            // Yinit and ratio, or the gray rectangles stop lining up with the corner boxes.
            List<FrameworkElement> elements = new List<FrameworkElement>();

            // on initialise les coordonnées du canvas
            float canvasY = Yinit + (float)this.myStructure.LargeurStructure * ratioEchelle;

            foreach (StructureRow row in this.myStructure.structure.rows)
            {
                float canvasX = Xinit;
                foreach (MailleVolume maille in row.mailles)
                {
                    // tracé du carré de fond de la maille 
                    Polygon casePolygon = new Polygon();

                    casePolygon.Fill = Brushes.LightGray;
                    casePolygon.Stroke = Brushes.Black;

                    // The rectangle's bottom-left corner is at (canvasX, canvasY); it extends
                    // right by the scaled length and up by the scaled myFile.largeur. Example:
                    // ratio 28.5 and a maille of 2 by 1.5 at (50, 400) give (50,400), (107,400),
                    // (107,357.25), (50,357.25).
                    Point point1 = new Point(canvasX, canvasY);
                    Point point2 = new Point(canvasX + maille.longueur * ratioEchelle, canvasY);
                    Point point3 = new Point(canvasX + maille.longueur * ratioEchelle, canvasY - maille.myFile.largeur * ratioEchelle);
                    Point point4 = new Point(canvasX, canvasY - maille.myFile.largeur * ratioEchelle);

                    casePolygon.Points.Add(point1);
                    casePolygon.Points.Add(point2);
                    casePolygon.Points.Add(point3);
                    casePolygon.Points.Add(point4);

                    
                    elements.Add(casePolygon);

                    // Move to the next maille's left edge, matching createListeElements.
                    canvasX = canvasX + maille.longueur * ratioEchelle;
                }
                // Move up by the scaled row width, matching createListeElements.
                canvasY = canvasY - row.largeur * ratioEchelle;
            }
            return elements;
        }
    }
}
