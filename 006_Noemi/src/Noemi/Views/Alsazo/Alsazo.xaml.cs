/*
 * Hosts the Alsazo structure editor: a row of tool buttons swaps pages into pageOutil, and the
 * plan panel redraws a scaled facade view and side view of the controller's structure. Each button
 * handler builds a new page bound to the shared AlsazoControleur, calls colorierButton to reset
 * every button to white, then highlights its own button. refresh clears plan, asks the current
 * page to refresh, computes one scale factor that fits both views, and adds the shapes, buttons
 * and dimension labels the controller builds at the computed origins. Validate and cancel are
 * forwarded to the FM_Alsazo main window, and validation only when the structure configuration is
 * correct. The controller must be set, by the two-argument constructor or setControleur, before
 * refresh or any handler runs.
 */
using Noemi.Controleur;
using Noemi.Presentation;
using Noemi.Views.Alsazo.Pages_Outils;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Shapes;

namespace Noemi.Views.Alsazo
{
    /// <summary>
    /// Logique d'interaction pour Alsazo.xaml
    /// </summary>
    public partial class Alsazo : UserControl
    {
        /// <summary>
        /// Passed to every tool page built here and read throughout refresh; it stays null after
        /// the parameterless constructor until setControleur assigns it.
        /// </summary>
        private AlsazoControleur controleurAlsazo;
        /// <summary>
        /// Receives validation and cancellation, so the validate and cancel buttons also depend on
        /// it having been set.
        /// </summary>
        private FM_Alsazo MainFenetre;

        /// <summary>
        /// Looks up localized strings in the Noemi.MesTraductions resources of the executing
        /// assembly; used for the invalid-configuration prompt.
        /// </summary>
        protected System.Resources.ResourceManager maRM;

        /// <summary>
        /// Accepts digits, an optional point and at most one digit after it: "12.5" and "12."
        /// match, "1.25" does not, and since every part is optional the empty string matches too.
        /// </summary>
        public static bool isFloatValue(String text)
        {
            Regex regex = new Regex("^\\d*\\.?\\d?$");
            return regex.IsMatch(text);
        }

        public Boolean isReglageBasSimple = true;

        /// <summary>
        /// This constructor leaves controleurAlsazo null, so the first PageMaille gets a null
        /// controller and setControleur must run before refresh.
        /// </summary>
        public Alsazo()
        {
            InitializeComponent();
            pageOutil.Content = new Noemi.Views.Alsazo.Pages_Outils.PageMaille(controleurAlsazo);
            colorierButton();
            maillePage.Background = Brushes.LightSteelBlue;
            maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            // The descente de charges button is hidden unless ToolBox.isELMERODomain returns true;
            // Hidden keeps its layout slot, unlike Collapsed.
            if (!Noemi.Utilitaires.ToolBox.isELMERODomain())
            {
                descenteDeCharges.Visibility = Visibility.Hidden;
            }
        }

        public Alsazo(AlsazoControleur cMulti, FM_Alsazo MainFenetre)
        {
            InitializeComponent();

            controleurAlsazo = cMulti;
            this.MainFenetre = MainFenetre;
            pageOutil.Content = new Noemi.Views.Alsazo.Pages_Outils.PageMaille(controleurAlsazo);
            colorierButton();
            maillePage.Background = Brushes.LightSteelBlue;
            maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            if (!Noemi.Utilitaires.ToolBox.isELMERODomain())
            {
                descenteDeCharges.Visibility = Visibility.Hidden;
            }
        }

        /// <summary>
        /// Replaces the controller and main window; a maille page already shown is rebuilt with
        /// the new controller.
        /// </summary>
        internal void setControleur(AlsazoControleur cMulti, FM_Alsazo MainFenetre)
        {
            controleurAlsazo = cMulti;
            this.MainFenetre = MainFenetre;
            // Only a PageMaille is rebuilt; any other page already shown keeps the controller it
            // was created with until its button is clicked again.
            if (pageOutil.Content is PageMaille)
            {
                pageOutil.Content = new Noemi.Views.Alsazo.Pages_Outils.PageMaille(controleurAlsazo);
            }
        }

        public void refresh()
        {

            // Before the first layout pass WPF reports a zero size, and the scale ratios below
            // would come out negative; SizeChanged calls refresh again once a real size exists.
            if (this.ActualHeight != 0 && this.ActualWidth != 0)
            {
                refreshFenetre();

                // The plan is rebuilt from scratch on every call; without the clear, shapes from
                // earlier sizes would pile up.
                plan.Children.Clear();

                float hauteurFaceAvant = controleurAlsazo.structureMulti.structure.getHauteurStructureFacade();
                float longueurFaceAvant = controleurAlsazo.structureMulti.structure.getLongueurStructureFacadeAvecNivVide();
                float largeurCote = controleurAlsazo.structureMulti.structure.getLargeurStructureAvecNivVide();

                float longueurExtremiteGauche = controleurAlsazo.structureMulti.structure.extremiteGauche.longueur;
                float longueurExtremiteDroite = controleurAlsazo.structureMulti.structure.extremiteDroite.longueur;

                float largeurPlan = (float)plan.ActualWidth;
                float hauteurPlan = (float)plan.ActualHeight;

                // Pixel margins: the 35 is subtracted twice from the width and the 40 twice from
                // the height.
                float espaceVerticalEntreChaqueVuePlan = 35;
                float espaceHorizontalEntreChaqueVuePlan = 40;
                float espaceEntreFaceAvantEtCote = 0.15f;

                float espaceEntreCadreEtStructure = 1f;

                // Total horizontal extent in structure units: facade length plus both gap
                // constants plus side width, e.g. 10 + 1 + 0.15 + 2 = 13.15.
                float longueurTotalPourCalculPlan = longueurFaceAvant + espaceEntreCadreEtStructure + espaceEntreFaceAvantEtCote + largeurCote;
                float ratioLargeursDisponibles = (largeurPlan - 2 * espaceVerticalEntreChaqueVuePlan) / longueurTotalPourCalculPlan;
                float ratioHauteursDisponibles = (hauteurPlan - 2 * espaceHorizontalEntreChaqueVuePlan) / hauteurFaceAvant;

                // The smaller ratio is kept so both views fit: with an 800 by 600 panel and a
                // structure 5 high, width gives (800 - 70) / 13.15 ≈ 55.5 and height gives (600 -
                // 80) / 5 = 104, so 55.5 pixels per unit is used.
                float ratio = ratioLargeursDisponibles;

                if (ratioHauteursDisponibles < ratioLargeursDisponibles)
                {
                    ratio = ratioHauteursDisponibles;
                }

                float largeurFaceAvant = longueurFaceAvant * ratio;
                float largeurVuePlan_A = longueurTotalPourCalculPlan * ratio;
                // The facade-to-side gap is scaled from the 1-unit constant; the 0.15 only enters
                // the total width.
                float espaceEntreFaceAvantEtCote_A = espaceEntreCadreEtStructure * ratio;
                float hauteurFaceAvant_A = hauteurFaceAvant * ratio;
                float longueurExtremiteGauche_A = longueurExtremiteGauche * ratio;

                // Leftover pixels after scaling are halved to centre the drawing: in the example
                // 800 - 13.15 × 55.5 ≈ 70, so the views start about 35 pixels in.
                float emptyWidth = (float)plan.ActualWidth - largeurVuePlan_A;
                float emptyHeight = (float)plan.ActualHeight - hauteurFaceAvant_A;

                // The scaled left extremity is added so the controller's facade origin leaves room
                // for that extremity to its left.
                float depart_x = emptyWidth / 2 + longueurExtremiteGauche_A;
                float depart_y = emptyHeight / 2;

                // The facade comes back as two shape lists, added Item1 first; later panel
                // children draw over earlier ones, so this order and the order of the blocks below
                // decide what overlaps what.
                Tuple<List<Shape>, List<Shape>> ListeElementsF = controleurAlsazo.createListeShapeFace(depart_x, depart_y, ratio);

                foreach (Shape shape in ListeElementsF.Item1)
                {
                    plan.Children.Add(shape);
                }

                foreach (Shape shape in ListeElementsF.Item2)
                {
                    plan.Children.Add(shape);
                }

                // Buttons are added after the facade shapes, so they sit above them and receive
                // clicks.
                List<Button> ListeBt = new List<Button>();
                ListeBt = controleurAlsazo.createListeButton(depart_x, depart_y, ratio);
                foreach (Button bt in ListeBt)
                {
                    plan.Children.Add(bt);
                }


                List<FrameworkElement> ListeEl = new List<FrameworkElement>();
                // The dimension builder also gets the full panel size, unlike the shape builders.
                ListeEl = controleurAlsazo.createListeCotation(depart_x, depart_y, ratio, (float)plan.ActualWidth, (float)plan.ActualHeight);
                foreach (FrameworkElement shape in ListeEl)
                {
                    plan.Children.Add(shape);
                }
                // Subtracting the scaled left extremity cancels the offset built into depart_x,
                // leaving centred start + facade width + scaled gap; e.g. 35 + 10 × 55.5 + 55.5 =
                // 645.5 pixels.
                float xlignemailleFacade1 = depart_x + largeurFaceAvant + espaceEntreFaceAvantEtCote_A - longueurExtremiteGauche_A;
                float ylignemailleFacade1 = depart_y;

                // For a pedestrian passage the side view moves left by half the passage width at
                // scale.
                if (controleurAlsazo.structureMulti.structure.isPassagePieton)
                {
                    // Needs at least two rows and a NiveauPassagePieton as the first level of the
                    // first maille of rows[1]; otherwise First or the cast throws.
                    Noemi.Metier.Volume.NiveauPassagePieton niv = (Noemi.Metier.Volume.NiveauPassagePieton) controleurAlsazo.structureMulti.structure.rows[1].mailles.First().niveaux.First();
                    xlignemailleFacade1 = xlignemailleFacade1 - niv.demiLargeurPassagePieton * ratio;
                }

                List<Shape> ListeElements = new List<Shape>();
                ListeElements = controleurAlsazo.createListeShapeCote(xlignemailleFacade1, ylignemailleFacade1, ratio);
                foreach (Shape shape in ListeElements)
                {
                    plan.Children.Add(shape);
                }


                List<FrameworkElement> ListeElements2 = new List<FrameworkElement>();
                // Side dimensions take depart_y, which equals ylignemailleFacade1 here.
                ListeElements2 = controleurAlsazo.createListeCotationCote(xlignemailleFacade1, depart_y, ratio, (float)plan.ActualWidth, (float)plan.ActualHeight);
                foreach (FrameworkElement shape in ListeElements2)
                {
                    plan.Children.Add(shape);
                }

                List<Shape> ListeElements3 = new List<Shape>();

                // Wall shapes are drawn only when isGCInt is false.
                if (!controleurAlsazo.structureMulti.structure.isGCInt)
                {
                    ListeElements3 = controleurAlsazo.createListeShapeMur(xlignemailleFacade1, ylignemailleFacade1, ratio);
                    foreach (Shape shape in ListeElements3)
                    {
                        plan.Children.Add(shape);
                    }
                }
            }
        }

        private void UserControl_SizeChanged(object sender, SizeChangedEventArgs e)
        {
            // Resizing redraws everything at a new scale, and also triggers the first real drawing
            // once the control has a size.
            refresh();
        }
        private void ValiderStructure_Click(object sender, RoutedEventArgs e)
        {

            // demande d'ajouter un depart si aucun n'est present
            if (controleurAlsazo.structureMulti.isConfigCorrecte)
            {
                MainFenetre.validerSTructure();
            }
            else
            {
                // Yes opens PageDepart through the controller's fenetre reference with the same
                // reset-then-highlight steps as DepartPage_Click; No leaves the view unchanged.
                MessageBoxResult result = System.Windows.MessageBox.Show(maRM.GetString("ErreurConfigDepartAlsazo"), "", MessageBoxButton.YesNo);

                if (result == MessageBoxResult.Yes)
                {
                    controleurAlsazo.fenetre.pageOutil.Content = new Noemi.Views.Alsazo.Pages_Outils.PageDepart(controleurAlsazo);
                    controleurAlsazo.fenetre.colorierButton();
                    controleurAlsazo.fenetre.departPage.Background = Brushes.LightSteelBlue;
                }
            }
        }

        private void AnnulerStructure_Click(object sender, RoutedEventArgs e)
        {
            // Cancellation is handled entirely by the main window.
            MainFenetre.annulerStructure();
        }

        public void reinitStructure()
        {
            // Delegates to the controller; the plan is not redrawn here.
            controleurAlsazo.reinitStructure();
        }

        private void DepartPage_Click(object sender, RoutedEventArgs e)
        {
            // Every tool button follows this pattern: a new page bound to the shared controller
            // replaces pageOutil.Content, so nothing from an earlier instance of the page
            // survives, then colorierButton clears all highlights before this button is marked.
            pageOutil.Content = new Noemi.Views.Alsazo.Pages_Outils.PageDepart(controleurAlsazo);
            colorierButton();
            departPage.Background = Brushes.LightSteelBlue;
        }

        private void MaillePage_Click(object sender, RoutedEventArgs e)
        {
            pageOutil.Content = new Noemi.Views.Alsazo.Pages_Outils.PageMaille(controleurAlsazo);
            colorierButton();
            maillePage.Background = Brushes.LightSteelBlue;
        }

        private void AccesPage_Click(object sender, RoutedEventArgs e)
        {
            pageOutil.Content = new Noemi.Views.Alsazo.Pages_Outils.PageAcces(controleurAlsazo);
            colorierButton();
            accesPage.Background = Brushes.LightSteelBlue;
        }



        private void GcPage_Click(object sender, RoutedEventArgs e)
        {
            pageOutil.Content = new Noemi.Views.Alsazo.Pages_Outils.PageGC(controleurAlsazo);
            colorierButton();
            gcPage.Background = Brushes.LightSteelBlue;
        }

        private void DiagPage_Click(object sender, RoutedEventArgs e)
        {
            pageOutil.Content = new Noemi.Views.Alsazo.Pages_Outils.PageDiagonales(controleurAlsazo);
            colorierButton();
            diagPage.Background = Brushes.LightSteelBlue;
        }

        private void FinitionPage_Click(object sender, RoutedEventArgs e)
        {
            pageOutil.Content = new Noemi.Views.Alsazo.Pages_Outils.PageFinition(controleurAlsazo);
            colorierButton();
            finitionPage.Background = Brushes.LightSteelBlue;

        }

        private void ConsolePage_Click(object sender, RoutedEventArgs e)
        {
            pageOutil.Content = new Noemi.Views.Alsazo.Pages_Outils.PageConsoles(controleurAlsazo);
            colorierButton();
            consolePage.Background = Brushes.LightSteelBlue;

        }
        private void AmarragePage_Click(object sender, RoutedEventArgs e)
        {
            pageOutil.Content = new Noemi.Views.Alsazo.Pages_Outils.PageAmarrages(controleurAlsazo);
            colorierButton();
            amarragePage.Background = Brushes.LightSteelBlue;

        }

        private void DescenteDeCharges_Click(object sender, RoutedEventArgs e)
        {

            // The controller's check decides which page opens: an empty list shows the descente de
            // charges page, otherwise the exception page receives the messages to display.
            List<String> errors = controleurAlsazo.checkDescenteDeChargesException();

            if (errors.Count == 0)
            {
                pageOutil.Content = new Noemi.Views.Alsazo.Pages_Outils.PageDescenteDeCharges(controleurAlsazo);
            }
            else
            {
                pageOutil.Content = new PageDescenteDeChargesException(controleurAlsazo, errors);

            }



            colorierButton();
            descenteDeCharges.Background = Brushes.LightSteelBlue;

        }

      
        private void PageFranchissement_Click(object sender, RoutedEventArgs e)
        {
            pageOutil.Content = new Noemi.Views.Alsazo.Pages_Outils.PageFranchissement(controleurAlsazo);
            colorierButton();
            franchissementPage.Background = Brushes.LightSteelBlue;

        }

        private void stabilisateurPage_Click(object sender, RoutedEventArgs e)
        {
            pageOutil.Content = new Noemi.Views.Alsazo.Pages_Outils.PageStabilisateur(controleurAlsazo);
            colorierButton();
            stabilisateurPage.Background = Brushes.LightSteelBlue;
        }

        /// <summary>
        /// Resets all twelve tool buttons to white; each caller sets its own button's highlight
        /// afterwards, since calling this last would clear it.
        /// </summary>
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

        public void refreshFenetre()
        {

            try
            {
                // The cast fails when the current page does not implement InterfaceFenetre; that
                // failure, and any exception from the page's own refreshFenetre, is swallowed by
                // the empty catch, so refresh always goes on to redraw the plan.
                InterfaceFenetre fenetre = (InterfaceFenetre)this.pageOutil.Content;

                if (fenetre != null)
                {
                    fenetre.refreshFenetre();
                }
            }
            catch
            {

            }



        }

        private void passagePietonPage_Click(object sender, RoutedEventArgs e)
        {
            // The passage pieton button is reset by colorierButton like the others, so its
            // highlight follows the same rules.
            pageOutil.Content = new Noemi.Views.Alsazo.Pages_Outils.PagePassagePieton(controleurAlsazo);
            colorierButton();
            passagePietonPage.Background = Brushes.LightSteelBlue;
        }
    }
}
