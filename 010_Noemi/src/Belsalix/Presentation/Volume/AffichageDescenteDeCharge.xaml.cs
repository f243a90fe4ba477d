/*
 * Draws a top-down plan of a volume structure on the plan element: each cell is a grey rectangle,
 * and each of its four posts gets a coloured marker with its load figure. refreshCanva clears plan
 * and works out a pixel scale from the structure's length and width and the element's current
 * size. It then picks an origin and passes that origin and scale to createListeCarre and
 * createListeElements, adding the cells first and the markers second. Both builders walk rows and
 * cells in the same order, so the markers land on the cell corners. Nothing is drawn until
 * myStructure is set, and UserControl_SizeChanged redraws everything.
 */
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Shapes;
using Belsalix.Metier.Volume;
using Belsalix.Vue;
using Belsalix.Controleur.Volume;
using Belsalix.Utilitaires;
using Belsalix.Metier;

namespace Belsalix.Presentation.Volume
{
    public partial class AffichageDescenteDeCharge : UserControl
    {
        /// <summary>
        /// Source of all geometry and loads; while null, refreshCanva only empties the plan. After
        /// replacing it, refreshCanva must be called again to redraw.
        /// </summary>
        public om_StructureVolume myStructure;

        /// <summary>
        /// With no structure, refreshCanva only clears the plan.
        /// </summary>
        public AffichageDescenteDeCharge()
        {
            InitializeComponent();
            refreshCanva();
        }

        /// <summary>
        /// Before the first layout pass, plan's ActualWidth and ActualHeight are still 0, so this
        /// first draw has a zero scale; the redraw in UserControl_SizeChanged uses the real size.
        /// </summary>
        public AffichageDescenteDeCharge(om_StructureVolume myStructure)
        {
            InitializeComponent();
            this.myStructure = myStructure;
            refreshCanva();
        }


        /// <summary>
        /// Rebuilds the whole drawing from scratch each time; nothing from a previous call is kept.
        /// </summary>
        public void refreshCanva()
        {

            // Cleared before the null check, so a missing structure leaves an empty plan rather
            // than a stale drawing.
            plan.Children.Clear();

            if (myStructure == null)
            {
                return;
            }

            //calcul de l'échelle
            float longueur = myStructure.LongueurStructure;
            float largeur = (float)myStructure.LargeurStructure;
            float longueurConsole = 0;
            float xScene, yScene, coordInitX, coordInitY;

            // The longest console level on the left end, converted by dividing by 100, is later
            // used to shift the drawing right so that the overhang fits.
            if (myStructure.structure.extremiteGauche != null)
            {
                foreach (INiveau niveau in myStructure.structure.extremiteGauche.niveaux)
                {
                    if (niveau is NiveauConsole)
                    {
                        if (longueurConsole < niveau.longueurNiv / 100f)
                        {
                            longueurConsole = (niveau.longueurNiv) / 100f;
                        }
                    }
                }
            }

            // A fixed 600 by 450 reference scene; the real panel size is applied later through
            // ratioEchelle.
            xScene = 600f;
            yScene = 450f;
            float marge = 15; //en pixel
            float espaceEntreChiffre = 40;

            // Height the structure would take if its length filled the 600-pixel width; if that
            // exceeds 450, the width limits the scale instead of the length.
            float yEchelleLargeurTotale = (largeur * xScene) / longueur; //en pixel
            float echelle = (xScene - 2 * marge) / longueur;

            // Example: length 10 and width 3 give 3*600/10 = 180, which is not above 450, so
            // echelle stays (600-30)/10 = 57; with width 9 it would be 540 > 450 and echelle
            // becomes (450-40)/9 ≈ 45.6.
            if (yEchelleLargeurTotale > yScene)
            {
                echelle = (yScene - espaceEntreChiffre) / largeur;
            }

            float ratioEchelle = 50;
            // The smaller of the two panel-to-scene ratios, as a percentage, keeps the drawing
            // inside both dimensions. A 1200x450 panel gives 200 and 100, so tmp = 100 and
            // ratioEchelle = echelle.
            float longueurReelle = (float)plan.ActualWidth * 100 / xScene;
            float largeurReelle = (float)plan.ActualHeight * 100 / yScene;
            float tmp = longueurReelle < largeurReelle ? longueurReelle : largeurReelle;
            ratioEchelle = (echelle * tmp / 100);

            float longueurTotaleDessin = longueur * ratioEchelle;
            float largeurTotaleDessin = largeur * ratioEchelle;
            float longueurConsoleDessin = longueurConsole * ratioEchelle;

            // Leftover space once the structure is drawn. Continuing the example, 1200 - 570 =
            // 630, so xScene = 315 plus the console overhang, which puts the structure roughly in
            // the middle.
            coordInitX = (float)plan.ActualWidth - longueurTotaleDessin; // à l'envers pour mieux modifier les coordonnées si besoin
            coordInitY = (float)plan.ActualHeight - largeurTotaleDessin; // idem

            //Coordonnees de la largeurTotaleDessin pour l'affichage de la descente de charge

            xScene = coordInitX / 2 + longueurConsoleDessin;
            // With a height of 450 and a drawing 171 pixels tall, coordInitY is 279 and yScene =
            // 186, a little below centre; this is the top edge, since the builders start at yScene
            // + width.
            yScene = coordInitY / 1.5f;

            //Chargement des éléments de l'affichage
            List<FrameworkElement> listeAffichage = new List<FrameworkElement>();
            listeAffichage = createListeElements(xScene, yScene, ratioEchelle);

            // Pour tout ce qui est sous le carré, c'est le carré de base
            List<FrameworkElement> listeCarre = new List<FrameworkElement>();
            listeCarre = createListeCarre(xScene, yScene, ratioEchelle);

            // Cells are added before the markers so that, in panel child order, the markers and
            // load figures are rendered over the grey cells.
            foreach (FrameworkElement Carre in listeCarre)
            {
                plan.Children.Add(Carre);
            }

            //On dessine avec les éléments récupérés dans createListeElements
            foreach (FrameworkElement fe in listeAffichage)
            {
                plan.Children.Add(fe);
            }

        }

        /// <summary>
        /// Recomputes the scale from the new ActualWidth and ActualHeight.
        /// </summary>
        private void UserControl_SizeChanged(object sender, SizeChangedEventArgs e)
        {
            refreshCanva();
        }


        /// <summary>
        /// Xinit and Yinit must be the same origin and scale given to createListeCarre, or the
        /// markers will not sit on the cell corners.
        /// </summary>
        public List<FrameworkElement> createListeElements(float Xinit, float Yinit, float ratioEchelle)
        {
            List<FrameworkElement> listeADessiner = new List<FrameworkElement>();


            //variables pour les valeurs des poids
            int hauteurFond = 15; //Pour le dessin des triangles en dessous des poteaux
            // Half-width of each marker in pixels; hauteurFond is its half-height, so every marker
            // is 50 by 30 centred on a post.
            int tailleRectangleEnregistrement = 25;

            //déclarations grandeur
            float largeurEtage = Yinit + ((float)myStructure.LargeurStructure) * ratioEchelle;
            SolidColorBrush chargeVert = Brushes.LimeGreen; //pour charge ok
            SolidColorBrush chargePasVert = Brushes.IndianRed; //idem

            //Pour chaque étage
            foreach (StructureRow currRow in myStructure.structure.rows)
            {
                // Each row restarts at the left edge; largeurEtage starts at the bottom edge and
                // moves up by the row's width after each row.
                float longueurEtage = Xinit;
                //Pour chaque maille
                foreach (MailleVolume uneMaille in currRow.mailles)
                {
                    #region Textblock et Hauteur 

                    // Loads are summed over all levels of the cell, per post. The Degagement
                    // totals are gathered in the same loop.
                    PoidsDetails poteau00Degagement = new PoidsDetails();
                    PoidsDetails poteau01Degagement = new PoidsDetails();
                    PoidsDetails poteau02Degagement = new PoidsDetails();
                    PoidsDetails poteau03Degagement = new PoidsDetails();
                    PoidsDetails poteau00Continual = new PoidsDetails();
                    PoidsDetails poteau01Continual = new PoidsDetails();
                    PoidsDetails poteau02Continual = new PoidsDetails();
                    PoidsDetails poteau03Continual = new PoidsDetails();

                    foreach (INiveau niv in uneMaille.niveaux)
                    {
                        poteau00Continual.AddPoids(niv.listePetitsPoteauxAvantDroit.descenteDeCharge.chargeTotal());
                        poteau01Continual.AddPoids(niv.listePetitsPoteauxAvantGauche.descenteDeCharge.chargeTotal());
                        poteau02Continual.AddPoids(niv.listePetitsPoteauxArriereDroit.descenteDeCharge.chargeTotal());
                        poteau03Continual.AddPoids(niv.listePetitsPoteauxArriereGauche.descenteDeCharge.chargeTotal());

                        poteau00Degagement.AddPoids(niv.listePetitsPoteauxAvantDroit.descenteDeCharge.chargeDegagement);
                        poteau01Degagement.AddPoids(niv.listePetitsPoteauxAvantGauche.descenteDeCharge.chargeDegagement);
                        poteau02Degagement.AddPoids(niv.listePetitsPoteauxArriereDroit.descenteDeCharge.chargeDegagement);
                        poteau03Degagement.AddPoids(niv.listePetitsPoteauxArriereGauche.descenteDeCharge.chargeDegagement);
                    }

                    // The total is cast to int, which truncates toward zero (1234.9 shows as
                    // 1234); the same truncated value is passed to isChargePoteauOK.
                    TextBlock tb00 = new TextBlock()
                    {
                        Text = ((int)poteau00Continual.calculTotal).ToString(),
                        FontSize = 15,
                        HorizontalAlignment = System.Windows.HorizontalAlignment.Center,
                        VerticalAlignment = System.Windows.VerticalAlignment.Center,
                        TextAlignment = TextAlignment.Right
                    };

                    // tailleRectangleEnregistrement / 2 and hauteurFond / 2 are integer divisions
                    // (12 and 7), so the text's top-left sits 12 pixels left of and 7 pixels above
                    // the post.
                    tb00.Margin = new Thickness(longueurEtage + uneMaille.longueur * ratioEchelle - tailleRectangleEnregistrement / 2, largeurEtage - hauteurFond / 2, 0, 0);


                    Polygon p00 = new Polygon();

                    // Green when the structure's post-load rule accepts the total, red otherwise.
                    if (myStructure.poidsPoteau.isChargePoteauOK((int)poteau00Continual.calculTotal))
                    {
                        p00.Fill = chargeVert;
                    }
                    else
                    {
                        p00.Fill = chargePasVert;
                    }
                    p00.Stroke = Brushes.Black;

                    // Corners of the marker around the right-hand, bottom-edge post, at x + cell
                    // length and y = largeurEtage.
                    Point p00Pt0 = new Point(longueurEtage + uneMaille.longueur * ratioEchelle - tailleRectangleEnregistrement, largeurEtage + hauteurFond);
                    Point p00Pt1 = new Point(longueurEtage + uneMaille.longueur * ratioEchelle + tailleRectangleEnregistrement, largeurEtage + hauteurFond);
                    Point p00Pt2 = new Point(longueurEtage + uneMaille.longueur * ratioEchelle + tailleRectangleEnregistrement, largeurEtage - hauteurFond);
                    Point p00Pt3 = new Point(longueurEtage + uneMaille.longueur * ratioEchelle - tailleRectangleEnregistrement, largeurEtage - hauteurFond);

                    p00.Points.Add(p00Pt0);
                    p00.Points.Add(p00Pt1);
                    p00.Points.Add(p00Pt2);
                    p00.Points.Add(p00Pt3);

                    listeADessiner.Add(p00);
                    listeADessiner.Add(tb00);

                    // Left-hand, bottom-edge post: same layout as above, but anchored at
                    // longueurEtage without the cell length.
                    TextBlock tb01 = new TextBlock()
                    {
                        Text = ((int)poteau01Continual.calculTotal).ToString(),
                        FontSize = 15,
                        HorizontalAlignment = System.Windows.HorizontalAlignment.Center,
                        VerticalAlignment = System.Windows.VerticalAlignment.Center,
                        TextAlignment = TextAlignment.Right
                    };
                    tb01.Margin = new Thickness(longueurEtage - tailleRectangleEnregistrement / 2, largeurEtage - hauteurFond / 2, 0, 0);

                    Polygon p01 = new Polygon();
                    if (myStructure.poidsPoteau.isChargePoteauOK((int)poteau01Continual.calculTotal))
                    {
                        p01.Fill = chargeVert;
                    }
                    else
                    {
                        p01.Fill = chargePasVert;
                    }
                    p01.Stroke = Brushes.Black;

                    Point p01Pt0 = new Point(longueurEtage - tailleRectangleEnregistrement, largeurEtage + hauteurFond);
                    Point p01Pt1 = new Point(longueurEtage + tailleRectangleEnregistrement, largeurEtage + hauteurFond);
                    Point p01Pt2 = new Point(longueurEtage + tailleRectangleEnregistrement, largeurEtage - hauteurFond);
                    Point p01Pt3 = new Point(longueurEtage - tailleRectangleEnregistrement, largeurEtage - hauteurFond);

                    p01.Points.Add(p01Pt0);
                    p01.Points.Add(p01Pt1);
                    p01.Points.Add(p01Pt2);
                    p01.Points.Add(p01Pt3);

                    listeADessiner.Add(p01);
                    listeADessiner.Add(tb01);

                    TextBlock tb02 = new TextBlock()
                    {
                        Text = ((int)poteau02Continual.calculTotal).ToString(),
                        FontSize = 15,
                        HorizontalAlignment = System.Windows.HorizontalAlignment.Center,
                        VerticalAlignment = System.Windows.VerticalAlignment.Center,
                        TextAlignment = TextAlignment.Right
                    };

                    // Top-edge posts are placed one file width above the row's bottom edge, using
                    // the cell's myFile.largeur rather than the row's largeur.
                    tb02.Margin = new Thickness(longueurEtage +
                        uneMaille.longueur * ratioEchelle - tailleRectangleEnregistrement / 2,
                        largeurEtage - uneMaille.myFile.largeur * ratioEchelle - hauteurFond / 2,
                        0, 0);


                    Polygon p02 = new Polygon();

                    if (myStructure.poidsPoteau.isChargePoteauOK((int)poteau02Continual.calculTotal))
                    {
                        p02.Fill = chargeVert;
                    }
                    else
                    {
                        p02.Fill = chargePasVert;
                    }
                    p02.Stroke = Brushes.Black;

                    Point p02Pt0 = new Point(longueurEtage + uneMaille.longueur * ratioEchelle - tailleRectangleEnregistrement, largeurEtage - uneMaille.myFile.largeur * ratioEchelle + hauteurFond);
                    Point p02Pt1 = new Point(longueurEtage + uneMaille.longueur * ratioEchelle + tailleRectangleEnregistrement, largeurEtage - uneMaille.myFile.largeur * ratioEchelle + hauteurFond);
                    Point p02Pt2 = new Point(longueurEtage + uneMaille.longueur * ratioEchelle + tailleRectangleEnregistrement, largeurEtage - uneMaille.myFile.largeur * ratioEchelle - hauteurFond);
                    Point p02Pt3 = new Point(longueurEtage + uneMaille.longueur * ratioEchelle - tailleRectangleEnregistrement, largeurEtage - uneMaille.myFile.largeur * ratioEchelle - hauteurFond);

                    p02.Points.Add(p02Pt0);
                    p02.Points.Add(p02Pt1);
                    p02.Points.Add(p02Pt2);
                    p02.Points.Add(p02Pt3);

                    listeADessiner.Add(p02);
                    listeADessiner.Add(tb02);

                    

                    TextBlock tb03 = new TextBlock()
                    {
                        Text = ((int)poteau03Continual.calculTotal).ToString(),
                        FontSize = 15,
                        HorizontalAlignment = System.Windows.HorizontalAlignment.Center,
                        VerticalAlignment = System.Windows.VerticalAlignment.Center,
                        TextAlignment = TextAlignment.Right
                    };
                    tb03.Margin = new Thickness(longueurEtage - tailleRectangleEnregistrement / 2, largeurEtage - uneMaille.myFile.largeur * ratioEchelle - hauteurFond / 2, 0, 0);

                    Polygon p03 = new Polygon();
                    if (myStructure.poidsPoteau.isChargePoteauOK((int)poteau03Continual.calculTotal))
                    {
                        p03.Fill = chargeVert;
                    }
                    else
                    {
                        p03.Fill = chargePasVert;
                    }
                    p03.Stroke = Brushes.Black;

                    Point p03Pt0 = new Point(longueurEtage - tailleRectangleEnregistrement, largeurEtage - uneMaille.myFile.largeur * ratioEchelle + hauteurFond);
                    Point p03Pt1 = new Point(longueurEtage + tailleRectangleEnregistrement, largeurEtage - uneMaille.myFile.largeur * ratioEchelle + hauteurFond);
                    Point p03Pt2 = new Point(longueurEtage + tailleRectangleEnregistrement, largeurEtage - uneMaille.myFile.largeur * ratioEchelle - hauteurFond);
                    Point p03Pt3 = new Point(longueurEtage - tailleRectangleEnregistrement, largeurEtage - uneMaille.myFile.largeur * ratioEchelle - hauteurFond);

                    p03.Points.Add(p03Pt0);
                    p03.Points.Add(p03Pt1);
                    p03.Points.Add(p03Pt2);
                    p03.Points.Add(p03Pt3);

                    listeADessiner.Add(p03);
                    listeADessiner.Add(tb03);
                    #endregion


                    // The next cell starts exactly at this cell's right-hand x, so its left
                    // markers cover this cell's right markers there, since they are added later.
                    longueurEtage += uneMaille.longueur * ratioEchelle;
                }
                // Rows stack upward: subtracting the row width moves the bottom edge to the next
                // row's position.
                largeurEtage -= currRow.largeur * ratioEchelle;
            }

            /* On retourne cette liste pour pouvoir la dessiner dans le XAML en refreshCanva */

            return listeADessiner;
        }

        // Pour tout ce qui est sous le carré, c'est le carré de base (liste à part avec le carré rempli en gris clair
        public List<FrameworkElement> createListeCarre(float Xinit, float Yinit, float ratioEchelle)
        {
            // The grey cell per maille, traversed exactly like createListeElements so that each
            // corner matches a post marker.
            List<FrameworkElement> listeADessiner = new List<FrameworkElement>();

            float largeurEtage = Yinit + ((float)myStructure.LargeurStructure) * ratioEchelle;

            //Pour chaque étage
            foreach (StructureRow currRow in myStructure.structure.rows)
            {
                float longueurEtage = Xinit;
                //Pour chaque maille
                foreach (MailleVolume uneMaille in currRow.mailles)
                {
                    Polygon p = new Polygon();
                    p.Fill = Brushes.LightGray;
                    p.Stroke = Brushes.Black;

                    // Corners go bottom-left, bottom-right, top-right, top-left; the height comes
                    // from myFile.largeur, while the row step below uses currRow.largeur.
                    Point p00 = new Point(longueurEtage, largeurEtage);
                    Point p01 = new Point(longueurEtage + uneMaille.longueur * ratioEchelle, largeurEtage);
                    Point p02 = new Point(longueurEtage + uneMaille.longueur * ratioEchelle, largeurEtage - uneMaille.myFile.largeur * ratioEchelle);
                    Point p03 = new Point(longueurEtage, largeurEtage - uneMaille.myFile.largeur * ratioEchelle);

                    p.Points.Add(p00);
                    p.Points.Add(p01);
                    p.Points.Add(p02);
                    p.Points.Add(p03);

                    listeADessiner.Add(p);

                    longueurEtage += uneMaille.longueur * ratioEchelle;
                }
                largeurEtage -= currRow.largeur * ratioEchelle;
            }

            return listeADessiner;
        }

    }
}
