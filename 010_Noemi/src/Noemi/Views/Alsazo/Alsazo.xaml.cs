/*
 * Hosts the scaffolding editor. A canvas (plan) shows the structure, and a content area
 * (pageOutil) shows one tool page at a time; both are driven by an AlsazoControleur. Each tab
 * handler builds a new page around the controller, resets every tab to white with colorierButton,
 * then highlights its own tab. refresh refreshes the current tool page first. It then fits the
 * facade, a spacer and the side view into the canvas with one scale, and adds the controller's
 * shapes, buttons and dimension labels at the computed origins. The controller and main window
 * come from the second constructor or from setControleur, and refresh dereferences the controller,
 * so it must be set before refresh runs.
 */
using Noemi.Controleur;
using Noemi.Metier;
using Noemi.Metier.Volume;
using Noemi.Presentation;
using Noemi.Utilitaires;
using Noemi.Utilitaires.Projet;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Resources;
using System.Runtime.InteropServices.ComTypes;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Effects;
using System.Windows.Shapes;
using Noemi.Views.Alsazo.Pages_Outils;

//traduction
using System.Reflection;

namespace Noemi.Views.Alsazo
{
    public partial class Alsazo : UserControl
    {
        //attributs
        private AlsazoControleur controleurAlsazo;
        private FM_Alsazo MainFenetre;
        //var : reglage de structure// pour l'affichage simple
        public bool isReglageBasSimple = true;

        //var : ressources
        protected ResourceManager maRM;
        

        /// <summary>
        /// Accepts optional digits, an optional dot and at most one digit after it: "12.5" and
        /// "12." match, "12.55" and "1,5" do not, and the empty string also matches.
        /// </summary>
        public static bool isFloatValue(string text)
        {
            Regex regex = new Regex(@"^\d*\.?\d?$");
            return regex.IsMatch(text);
        }
        //constructeur
        public Alsazo()
        {
            InitializeComponent();
            // With this constructor controleurAlsazo is still null when passed to PageMaille;
            // setControleur sets it later.
            pageOutil.Content = new PageMaille(controleurAlsazo);
            colorierButton();
            maillePage.Background = Brushes.LightSteelBlue;
            // Resource strings come from the "Noemi.MesTraductions" resources of this assembly;
            // the validation prompt reads its message from here.
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());

            // The load-distribution tab stays visible only when ToolBox.isSCAFFDomain returns
            // true.
            if (!ToolBox.isSCAFFDomain())
            {
                this.descenteDeCharges.Visibility = Visibility.Hidden;
            }

        }

        public Alsazo(AlsazoControleur cMulti, FM_Alsazo MainFenetre)
        {
            InitializeComponent();
            this.controleurAlsazo = cMulti;
            this.MainFenetre = MainFenetre;
            pageOutil.Content = new PageMaille(controleurAlsazo);
            colorierButton();
            maillePage.Background = Brushes.LightSteelBlue;
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());

            if (!ToolBox.isSCAFFDomain())
            {
                this.descenteDeCharges.Visibility = Visibility.Hidden;
            }
        }


        //--------------méthode d'Affichage---------------

        //set : mettre a jour les attributs de la classe
        internal void setControleur(AlsazoControleur cMulti, FM_Alsazo MainFenetre)
        {
            this.controleurAlsazo = cMulti;
            this.MainFenetre = MainFenetre;
            // Only a displayed PageMaille is rebuilt with the new controller; any other tool page
            // keeps the controller it was built with.
            if (pageOutil.Content is PageMaille)
            {
                pageOutil.Content = new PageMaille(controleurAlsazo);
            }
        }
        /**
        * met à jour l'affichage du module sans changer de page d'outils
        */
        public void refresh()
        {
            if (this.ActualHeight != 0 && this.ActualWidth != 0) // si on appel refresh avant une actualisation des formes de la fenetre
            {
                this.refreshFenetre();
                // The canvas is emptied and everything is redrawn from scratch, so no shape from a
                // previous scale survives.
                this.plan.Children.Clear();

                // Récupération des données en metre
                float hauteur_structure = controleurAlsazo.structureMulti.structure.getHauteurStructureFacade();
                float longueur_structure = controleurAlsazo.structureMulti.structure.getLongueurStructureFacadeAvecNivVide();
                float largeur_structure = controleurAlsazo.structureMulti.structure.getLargeurStructureAvecNivVide();

                float largeurExtremiteGauche = controleurAlsazo.structureMulti.structure.extremiteGauche.longueur;
                float largeurExtremiteDroite = controleurAlsazo.structureMulti.structure.extremiteDroite.longueur;


                //récupération des données pixel
                float width_canvas = (float)plan.ActualWidth;
                float height_canvas = (float)plan.ActualHeight;

                float canvasMarginX = 35;
                float canvasMarginY = 40;

                float espace_pourcentage = 0.15f;
                float emplacementFlechePieton = 1f;

                // Total drawing width in metres is the facade length, a 1 m slot for the
                // pedestrian arrow, 0.15 m of spacing and the side-view width. With a 10 m facade
                // and a 1.5 m side this gives 12.65 m.
                float largeur_echafaudageMetre = longueur_structure + emplacementFlechePieton + espace_pourcentage + largeur_structure;

                // Pixels per metre in each direction after removing the margins. On an 800×600
                // canvas with the example above and a 20 m height, echelleX = 730 / 12.65 ≈ 57.7
                // and echelleY = 520 / 20 = 26.
                float echelleX = (width_canvas - (2 * canvasMarginX)) / largeur_echafaudageMetre;
                float echelleY = (height_canvas - (2 * canvasMarginY)) / hauteur_structure;
                float echelle = echelleX;
                float largeur_structure_facade_pixel;
                float largeur_structure_pixel;
                float largeur_echafaudage_pixel;
                float hauteur_structure_pixel;
                float largeurExtremiteGauchePixel;

                // The smaller scale wins, so both directions fit and the drawing keeps its
                // proportions; in the example echelle is 26 px/m.
                if (echelleY < echelleX)
                {
                    echelle = echelleY;
                }


                largeur_structure_facade_pixel = longueur_structure * echelle;
                largeur_echafaudage_pixel = largeur_echafaudageMetre * echelle;


                float emplacementEspacePixel = emplacementFlechePieton * echelle;

                largeur_structure_pixel = largeur_structure * echelle;
                hauteur_structure_pixel = hauteur_structure * echelle;
                largeurExtremiteGauchePixel = largeurExtremiteGauche * echelle;


                // The margins affect only the scale; centring uses the full canvas. The example
                // drawing is 12.65 × 26 ≈ 328.9 px wide, leaving about 471.1 px split on both
                // sides.
                float empl_x_temp = width_canvas - largeur_echafaudage_pixel;
                float empl_y_temp = height_canvas - hauteur_structure_pixel;

                // The facade origin is shifted right by the left end's width, so the left end is
                // drawn before it. With a 0.5 m end: 235.55 + 13 = 248.55 px.
                float empl_fstructure_x = empl_x_temp / 2 + largeurExtremiteGauchePixel;
                float empl_fstructure_y = empl_y_temp / 2;

                //creation des listes :
                Tuple<List<Shape>, List<Shape>> listeSHapeFace = controleurAlsazo.createListeShapeFace(empl_fstructure_x, empl_fstructure_y, echelle);


                // Children added later are drawn on top, so the second list covers the first, and
                // the buttons and labels below sit above both.
                foreach (Shape shape in listeSHapeFace.Item1)
                {
                    this.plan.Children.Add(shape);
                }

                foreach (Shape shape in listeSHapeFace.Item2)
                {
                    this.plan.Children.Add(shape);
                }

                List<Button> listeButton = new List<Button>();

                foreach (Button bouton in controleurAlsazo.createListeButton(empl_fstructure_x, empl_fstructure_y, echelle))
                {
                    this.plan.Children.Add(bouton);
                }
                List<FrameworkElement> listeCotations = new List<FrameworkElement>();
                foreach (FrameworkElement cotation in controleurAlsazo.createListeCotation(empl_fstructure_x, empl_fstructure_y, echelle, (float)this.plan.ActualWidth, (float)this.plan.ActualHeight))
                {
                    this.plan.Children.Add(cotation);
                }

                // The side view starts past the facade plus the 1 m slot, minus the left-end
                // offset already in the origin. In the example, 248.55 + 260 + 26 − 13 = 521.55
                // px.
                float empl_x_cote = empl_fstructure_x + largeur_structure_facade_pixel + emplacementFlechePieton * echelle - largeurExtremiteGauchePixel;
                float empl_y_cote = empl_fstructure_y;


                if (this.controleurAlsazo.structureMulti.structure.isPassagePieton)
                {
                    // The side view is pulled left by half the passage width. This reads the first
                    // level of the first mesh in row 1, so the structure needs at least two rows
                    // and that level must be a NiveauPassagePieton, or the index or the cast
                    // throws.
                    NiveauPassagePieton niv2 = ((NiveauPassagePieton)(controleurAlsazo.structureMulti.structure.rows[1].mailles.First().niveaux.First()));
                    empl_x_cote -= ((niv2.demiLargeurPassagePieton) *echelle);

                }

                List<Shape> listeSHapeCote = new List<Shape>();
                foreach (Shape shape in controleurAlsazo.createListeShapeCote(empl_x_cote, empl_y_cote, echelle))
                {
                    this.plan.Children.Add(shape);
                }
                List<FrameworkElement> listeCotationCote = new List<FrameworkElement>();
                foreach (FrameworkElement cotation in controleurAlsazo.createListeCotationCote(empl_x_cote, empl_fstructure_y, echelle, (float)plan.ActualWidth, (float)plan.ActualHeight))
                {
                    this.plan.Children.Add(cotation);
                }

                List<Shape> listeSHapeMurCotes = new List<Shape>();

                // Wall shapes beside the side view are drawn only when isGCInt is false.
                if (!controleurAlsazo.structureMulti.structure.isGCInt)
                {
                    foreach (Shape shape in controleurAlsazo.createListeShapeMur(empl_x_cote, empl_y_cote, echelle))
                    {
                        this.plan.Children.Add(shape);
                    }
                }
            }
        }

        private void UserControl_SizeChanged(object sender, SizeChangedEventArgs e)
        {
            // Redrawing on every resize keeps the scale matched to the current canvas size;
            // refresh itself ignores the calls made before layout.
            refresh();
        }
        //--------------méthode d'interraction avec la vue---------------

        //---gestion des boutons generaux

        private void ValiderStructure_Click(object sender, RoutedEventArgs e)
        {
            // A correct configuration is handed to the main window. Otherwise a translated yes/no
            // prompt offers to open the start page, through the window the controller holds as
            // fenetre.
            if (controleurAlsazo.structureMulti.isConfigCorrecte)
            {
                this.MainFenetre.validerSTructure();
            }
            else
            {
                if (MessageBox.Show(maRM.GetString("ErreurConfigDepartAlsazo"), "", MessageBoxButton.YesNo) == MessageBoxResult.Yes)
                {
                    this.controleurAlsazo.fenetre.pageOutil.Content = new PageDepart(controleurAlsazo);
                    controleurAlsazo.fenetre.colorierButton();
                    this.controleurAlsazo.fenetre.departPage.Background = Brushes.LightSteelBlue;
                }
            }
        }

        private void AnnulerStructure_Click(object sender, RoutedEventArgs e)
        {
            this.MainFenetre.annulerStructure();

        }

        //Raccourci pour appeler reinitstructure dans controleur.alsazo depuis les coutrem des pages cotes
        public void reinitStructure()
        {
            this.controleurAlsazo.reinitStructure();
        }

        //---gestion pour l'affichage des pages d'outils---
        //affiche la page d'outil depart
        private void DepartPage_Click(object sender, RoutedEventArgs e)
        {
            pageOutil.Content = new PageDepart(controleurAlsazo);
            colorierButton();
            departPage.Background = Brushes.LightSteelBlue;

        }

        //affiche la page d'outil Mailles
        private void MaillePage_Click(object sender, RoutedEventArgs e)
        {
            pageOutil.Content = new PageMaille(controleurAlsazo);
            colorierButton();
            maillePage.Background = Brushes.LightSteelBlue;

        }

        //affiche la page d'outil acces
        private void AccesPage_Click(object sender, RoutedEventArgs e)
        {
            pageOutil.Content = new PageAcces(controleurAlsazo);
            colorierButton();
            accesPage.Background = Brushes.LightSteelBlue;

        }

        //affiche la page d'outil GC
        private void GcPage_Click(object sender, RoutedEventArgs e)
        {
            pageOutil.Content = new PageGC(controleurAlsazo);
            colorierButton();
            gcPage.Background = Brushes.LightSteelBlue;

        }

        //affiche la page d'outil Diagonales
        private void DiagPage_Click(object sender, RoutedEventArgs e)
        {
            pageOutil.Content = new PageDiagonales(controleurAlsazo);
            colorierButton();
            diagPage.Background = Brushes.LightSteelBlue;

        }

        //affiche la page d'outil Finition
        private void FinitionPage_Click(object sender, RoutedEventArgs e)
        {
            pageOutil.Content = new PageFinition(controleurAlsazo);
            colorierButton();
            finitionPage.Background = Brushes.LightSteelBlue;

        }
        //affiche la page d'outil Consoles
        private void ConsolePage_Click(object sender, RoutedEventArgs e)
        {
            pageOutil.Content = new PageConsoles(controleurAlsazo);
            colorierButton();
            consolePage.Background = Brushes.LightSteelBlue;

        }


        //affiche la page d'outil Amarrages
        private void AmarragePage_Click(object sender, RoutedEventArgs e)
        {
            pageOutil.Content = new PageAmarrages(controleurAlsazo);
            colorierButton();
            amarragePage.Background = Brushes.LightSteelBlue;
        }

        /**
         * Gère la descente de charges
         */
        private void DescenteDeCharges_Click(object sender, RoutedEventArgs e)
        {
            // An empty incompatibility list opens the load-distribution page; otherwise an
            // exception page shows the listed problems instead.
            List<string> listIncompatibilite = controleurAlsazo.checkDescenteDeChargesException();

            if (listIncompatibilite.Count == 0)
            {
                pageOutil.Content = new PageDescenteDeCharges(controleurAlsazo);
            }

            else
            {
                pageOutil.Content = new PageDescenteDeChargesException(controleurAlsazo, listIncompatibilite);
            }

            colorierButton();
            descenteDeCharges.Background = Brushes.LightSteelBlue;
        }


        /**
         * Gère les outils de la page de franchissement
         */
        private void PageFranchissement_Click(object sender, RoutedEventArgs e)
        {
            pageOutil.Content = new PageFranchissement(controleurAlsazo);
            colorierButton();
            franchissementPage.Background = Brushes.LightSteelBlue;
        }



        private void stabilisateurPage_Click(object sender, RoutedEventArgs e)
        {
            pageOutil.Content = new PageStabilisateur(controleurAlsazo);
            colorierButton();
            stabilisateurPage.Background = Brushes.LightSteelBlue;
        }

        //colorie les boutons en blanc
        public void colorierButton()
        {
            departPage.Background = Brushes.White;
            maillePage.Background = Brushes.White;
            accesPage.Background = Brushes.White;
            gcPage.Background = Brushes.White;
            finitionPage.Background = Brushes.White;
            diagPage.Background = Brushes.White;
            consolePage.Background = Brushes.White;
            amarragePage.Background = Brushes.White;
            franchissementPage.Background = Brushes.White;
            stabilisateurPage.Background = Brushes.White;
            descenteDeCharges.Background = Brushes.White;
            passagePietonPage.Background = Brushes.White;

        }

        //-- methode de comptabilité pour la majorité des pages d outils

        //met a jour l'affichage en gardant la meme page d'outil
        public void refreshFenetre()
        {
            try
            {
                // A tool page that does not implement InterfaceFenetre throws InvalidCastException
                // here, and the empty catch skips it. Null content casts to null and is caught by
                // the check below.
                InterfaceFenetre InterfaceFenetre = (InterfaceFenetre)pageOutil.Content;
                if (InterfaceFenetre != null)
                {
                    InterfaceFenetre.refreshFenetre();
                }
            }
            catch
            {

            }
        }




        private void passagePietonPage_Click(object sender, RoutedEventArgs e)
        {
            pageOutil.Content = new PagePassagePieton(controleurAlsazo);
            colorierButton();
            passagePietonPage.Background = Brushes.LightSteelBlue;
        }
    }
        
}
