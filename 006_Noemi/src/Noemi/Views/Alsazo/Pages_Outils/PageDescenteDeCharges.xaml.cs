/*
 * Lets the user set the wind and load parameters for a structure and shows the results computed
 * from them. Each button handler writes one code (a string or an int) into the shared
 * ParamDescenteDeCharge held under controleur.structureMulti.calculVent, then calls
 * refreshFenetre. refreshFenetre redraws the structure, reruns the wind calculation, paints the
 * selected button of each group pink, and copies the fresh results into the text blocks. The
 * calculation-note button builds a .docx report from the same controller state. Other buttons open
 * information windows or a top view.
 */
using Microsoft.Win32;
using Noemi.Controleur;
using Noemi.Metier;
using Noemi.Metier.Calcul;
using Noemi.Presentation;
using System;
using System.Collections.Generic;
using System.IO.Packaging;
using System.Linq;
using System.Printing;
using System.Resources;
using System.Runtime.Serialization.Formatters.Binary;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Animation;

namespace Noemi.Views.Alsazo.Pages_Outils
{
    /// <summary>
    /// Logique d'interaction pour PageDescenteDeCharges.xaml
    /// </summary>
    public partial class PageDescenteDeCharges : Page, InterfaceFenetre
    {
        /// <summary>
        /// Shared controller that holds the structure, the wind calculation and the report header
        /// data. refreshFenetre reads through it on every call, so it must be set before any
        /// refresh runs.
        /// </summary>
        public AlsazoControleur controleur;
        /// <summary>
        /// Read again on each access rather than cached, so the page always edits whatever
        /// parameter object calculVent holds at that moment.
        /// </summary>
        public ParamDescenteDeCharge paramDescente => controleur.structureMulti.calculVent.paramDescente;

        public PageDescenteDeCharges()
        {
            InitializeComponent();
            refreshFenetre();
        }
        /// <summary>
        /// Resets the controller's active tool to None, then fills the page from the parameters
        /// already stored in the controller.
        /// </summary>
        public PageDescenteDeCharges(AlsazoControleur controleur)
        {
            InitializeComponent();
            this.controleur = controleur;
            controleur.activeTool = AlsazoControleur.Tools.None;
            refreshFenetre();
        }

        #region Methode

        /// <summary>
        /// Drawing is delegated entirely to the controller. This is the first step of
        /// refreshFenetre.
        /// </summary>
        public void tracerStructure()
        {
            
            controleur.tracerStructure();
        }

        #endregion

        #region Event

        #region Menu
        /// <summary>
        /// Exports a calculation note as a .docx file, after an optional confirmation and a save
        /// dialog.
        /// </summary>
        private void button_NoteDeCalcul_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                bool ok = true;
                // The scroll position stands in for "all options were seen". The confirmation
                // appears only while the page is not scrolled to the bottom, because &&
                // short-circuits. Answering No cancels the export; answering Yes, or being at the
                // bottom already, continues.
                if ( (ScrollPageDescenteDeCharges.VerticalOffset < ScrollPageDescenteDeCharges.ScrollableHeight) && (MessageBox.Show("Certaines options n'ont pas été consultées et/ou modifiées, voulez vous quand meme générer une aide a la note de calcul ?", "Option manquante", MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No))
                {
                    ok = false;
                }
                if (ok)
                {
                    var dialog = new SaveFileDialog();
                    dialog.DefaultExt = ".txt";
                    // The filter offers only *.docx files, so the chosen name normally ends in
                    // .docx. The generator below writes the file at dialog.FileName.
                    dialog.Filter = "Text documents (.docx)|*.docx";
                    bool? result = dialog.ShowDialog();

                    // ShowDialog returns a nullable bool. Cancelling or closing the dialog gives
                    // false or null, and nothing is written.
                    if (result == true)
                    {
                        // The note takes the current wind calculation and structure as they stand
                        // after the last refresh. The four header fields below come from the
                        // controller's maListe, and creationNoteCalcul then writes the file
                        // through the docx generator.
                        NoteCalculAlsazo ncm = new NoteCalculAlsazo(controleur.structureMulti.calculVent, controleur.structureMulti, controleur, dialog.FileName);

                        ncm.Client = controleur.maListe.nom_entreprise;

                        ncm.Chantier = controleur.maListe.nom_chantier;

                        ncm.Dossier = controleur.maListe.ref_dossier;

                        ncm.Plan = controleur.maListe.ref_plan;

                        GNoteCalculDocx generateur = new GNoteCalculDocx();

                        ncm.creationNoteCalcul(generateur, dialog.FileName);
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }


        }

        /// <summary>
        /// Scrolling to the end makes VerticalOffset equal ScrollableHeight, so a later
        /// calculation-note click skips the missing-options question.
        /// </summary>
        private void button_basPage_Click(object sender, RoutedEventArgs e)
        {
            ScrollPageDescenteDeCharges.ScrollToEnd();
        }
        #endregion
        #region Couverture

        /// <summary>
        /// Besides storing the coverage code, this selects the matching bache type in
        /// optionAmarrage by its idp and redraws the canvas. First throws if listeTypeBache has no
        /// entry with that idp. A sender that matches no button changes nothing, but the page still
        /// refreshes.
        /// </summary>
        private void button_Couverture_Click(object sender, RoutedEventArgs e)
        {
            if (sender.Equals(button_NonRecouvert))
            {
                paramDescente.couverture = "nonRecouvert";
                controleur.structureMulti.structure.optionAmarrage.typeBache = controleur.structureMulti.structure.optionAmarrage.listeTypeBache.First(a => a.idp == "nonBache");
                controleur.refreshCanva();
            }
            else if (sender.Equals(button_Bache))
            {
                paramDescente.couverture = "bache";
                controleur.structureMulti.structure.optionAmarrage.typeBache = controleur.structureMulti.structure.optionAmarrage.listeTypeBache.First(a => a.idp == "bache");
                controleur.refreshCanva();
            }
            else if (sender.Equals(button_Filet))
            {
                paramDescente.couverture = "filet";
                controleur.structureMulti.structure.optionAmarrage.typeBache = controleur.structureMulti.structure.optionAmarrage.listeTypeBache.First(a => a.idp == "filet");
                controleur.refreshCanva();
            }
            else if (sender.Equals(button_Filet50))
            {
                paramDescente.couverture = "filet50";
                controleur.structureMulti.structure.optionAmarrage.typeBache = controleur.structureMulti.structure.optionAmarrage.listeTypeBache.First(a => a.idp == "filet50");
                controleur.refreshCanva();
            }
            refreshFenetre();
        }
        #endregion
        #region Ouvrage

        /// <summary>
        /// Same pattern as the other option groups: the clicked button decides the code stored, for
        /// example button_Ouvert30 stores "ouvert30", and every click ends with a full refresh.
        /// </summary>
        private void button_Ouvrage_Click(object sender, RoutedEventArgs e)
        {
            if (sender.Equals(button_Ferme))
            {
                paramDescente.ouvrage = "ferme";
            }
            else if (sender.Equals(button_Ouvert30))
            {
                paramDescente.ouvrage = "ouvert30";
            }
            else if (sender.Equals(button_Ouvert50))
            {
                paramDescente.ouvrage = "ouvert50";
            }
            refreshFenetre();
        }
        #endregion
        #region Vent

        /// <summary>
        /// Stores the wind region as a string "1" to "4". The recalculation in refreshFenetre then
        /// derives vitesseBase from it.
        /// </summary>
        private void button_Vent_Click(object sender, RoutedEventArgs e)
        {
            if (sender.Equals(button_Vent1))
            {
                paramDescente.regionVent = "1";
            }
            else if (sender.Equals(button_Vent2))
            {
                paramDescente.regionVent = "2";
            }
            else if (sender.Equals(button_Vent3))
            {
                paramDescente.regionVent = "3";
            }
            else if (sender.Equals(button_Vent4))
            {
                paramDescente.regionVent = "4";
            }
            refreshFenetre();
        }
        #endregion
        #region Saison

        /// <summary>
        /// The season codes are strings with a leading zero ("08", "09", "10"). colorierButton
        /// compares against these exact strings, so any other spelling leaves the group uncoloured.
        /// </summary>
        private void button_Saison_Click(object sender, RoutedEventArgs e)
        {
            if (sender.Equals(button_Saison08))
            {
                paramDescente.coefSaison = "08";
            }
            else if (sender.Equals(button_Saison09))
            {
                paramDescente.coefSaison = "09";
            }
            else if (sender.Equals(button_Saison10))
            {
                paramDescente.coefSaison = "10";
            }
            refreshFenetre();
        }
        #endregion
        #region Chantier

        /// <summary>
        /// Stores the site duration code "1" to "4". The refresh shows the resulting coefProba next
        /// to it.
        /// </summary>
        private void button_Chantier_Click(object sender, RoutedEventArgs e)
        {
            if (sender.Equals(button_Durée1))
            {
                paramDescente.dureeChantier = "1";
            }
            else if (sender.Equals(button_Durée2))
            {
                paramDescente.dureeChantier = "2";
            }
            else if (sender.Equals(button_Durée3))
            {
                paramDescente.dureeChantier = "3";
            }
            else if (sender.Equals(button_Durée4))
            {
                paramDescente.dureeChantier = "4";
            }
            refreshFenetre();
        }
        #endregion
        #region Terrain
        /// <summary>
        /// Terrain categories are stored as the strings "0", "II", "IIIa", "IIIb" and "IV". After
        /// recalculation they feed z0, zmin and kr.
        /// </summary>
        private void button_Terrain_Click(object sender, RoutedEventArgs e)
        {
            if (sender.Equals(button_Terrain0))
            {
                paramDescente.catTerrain = "0";
            }
            else if (sender.Equals(button_TerrainII))
            {
                paramDescente.catTerrain = "II";
            }
            else if (sender.Equals(button_TerrainIIIa))
            {
                paramDescente.catTerrain = "IIIa";
            }
            else if (sender.Equals(button_TerrainIIIb))
            {
                paramDescente.catTerrain = "IIIb";
            }
            else if (sender.Equals(button_TerrainIV))
            {
                paramDescente.catTerrain = "IV";
            }
            refreshFenetre();

        }
        #endregion
        #region Charge
        /// <summary>
        /// Unlike the other groups, the working load is stored as an int, 1 to 6. refreshFenetre
        /// maps it to a q value in daN/m2.
        /// </summary>
        private void button_Exploitation_Click(object sender, RoutedEventArgs e)
        {
            if (sender.Equals(button_Charge1))
            {
                paramDescente.chargeExploit = 1;
            }
            else if (sender.Equals(button_Charge2))
            {
                paramDescente.chargeExploit = 2;
            }
            else if (sender.Equals(button_Charge3))
            {
                paramDescente.chargeExploit = 3;

            }
            else if (sender.Equals(button_Charge4))
            {
                paramDescente.chargeExploit = 4;
            }
            else if (sender.Equals(button_Charge5))
            {
                paramDescente.chargeExploit = 5;
            }
            else if (sender.Equals(button_Charge6))
            {
                paramDescente.chargeExploit = 6;
            }
            refreshFenetre();
        }
        #endregion
        #endregion

        #region Methodes
        /// <summary>
        /// Checks only season, wind region and terrain. Coverage, structure type, duration and load
        /// are not tested. A null in any of the three gives false. An empty string counts as
        /// selected.
        /// </summary>
        public Boolean toutesOptionsSelectionnees()
        {
            if (paramDescente.coefSaison == null || paramDescente.regionVent == null || paramDescente.catTerrain == null )
            {
                return false;
            }
            return true;
        }
        /// <summary>
        /// Recomputes every wind-derived value in the shared calculVent from the current
        /// paramDescente. The result fields read in refreshFenetre are only current after this
        /// call.
        /// </summary>
        public void majCalculVent()
        {
            controleur.structureMulti.calculVent.toutCalculer();
        }
        #endregion

        #region Fenetre Modal
        /// <summary>
        /// Show opens the window modeless, so the page stays usable, and each click opens a new
        /// window instance. The two handlers below work the same way.
        /// </summary>
        private void button_InfoVent_Click(object sender, RoutedEventArgs e)
        {
            FM_InfoVent fInfoVent = new FM_InfoVent();
            fInfoVent.Show();
        }

        private void button_CoefSaison_Click(object sender, RoutedEventArgs e)
        {
            FM_Carte_Saison fM_Carte_Saison = new FM_Carte_Saison();
            fM_Carte_Saison.Show();
        }

        private void button_CatTerrain_Click(object sender, RoutedEventArgs e)
        {
            FM_Categorie_Terrain fM_Categorie_Terrain = new FM_Categorie_Terrain();
            fM_Categorie_Terrain.Show();
        }
        #endregion

        /// <summary>
        /// The order matters. The structure is drawn and the wind recomputed before the buttons are
        /// coloured and the result fields are read, so the text blocks show values for the
        /// parameters just chosen.
        /// </summary>
        public void refreshFenetre()
        {
            tracerStructure();
            majCalculVent();
            colorierButton();

            // Shows the index of the flank carrying the most load, prefixed with F, for example
            // indiceFlan 3 gives "F3".
            indice_flanPlusCharge.Text = "F" + controleur.structureMulti.indiceFlan;
            // Weights are rounded to 2 decimals before the "kg" suffix is added, for example
            // 12.3456 shows as "12.35kg".
            resultat_poidsMoise_kg.Text = Math.Round(controleur.structureMulti.poidsMoise.calculTotal, 2) + "kg";
            resultat_poidsConsole_kg.Text = Math.Round(controleur.structureMulti.poidsConsole.calculTotal,2) + "kg";
            resultat_poidsPoteau_kg.Text = Math.Round(controleur.structureMulti.poidsPoteau.calculTotal, 2) + "kg";
            // These three terrain values are read after majCalculVent, so they follow the terrain
            // category just selected.
            float z0 = controleur.structureMulti.calculVent.z0;
            float zmin = controleur.structureMulti.calculVent.zmin;
            float kr  = controleur.structureMulti.calculVent.kr;
            tbZ0.Text = "Zo = " + z0;
            tbZmin.Text = "Zmin = " + zmin;
            tbKr.Text = "kr = " + kr;
            var vitesseVent = controleur.structureMulti.calculVent.vitesseBase;
            // Shows the base wind speed in m/s and in km/h, rounded to 2 decimals. For example 24
            // m/s × 3.6 = 86.4 km/h.
            tbRegionDeVent.Text = controleur.maRM.GetString("AlsazoDC_vitesseVent") + " = " + vitesseVent + " m/s  " + Math.Round(vitesseVent * 3.6f,2) + "km/h";
            var dureeChantier = controleur.structureMulti.calculVent.coefProba;
            tbDureeChantier.Text = controleur.maRM.GetString("Coefficient de probabilité") + " : " + dureeChantier;

            //Resultats
            resultat_SurfaceInfluence.Text = Math.Round(controleur.structureMulti.surfaceInfluence, 2) + "m2";
            // The pressure is shown in daN/m2 and the anchoring force in daN, both rounded to 2
            // decimals.
            resultat_PressionDynamique.Text = Math.Round(controleur.structureMulti.pressionDynamique, 2) + "daN/m2";
            resultat_EffortAncrage.Text = Math.Round(controleur.structureMulti.effortAncrage, 2) + "daN";

            // Maps the load code to its displayed q: 1→75, 2→150, 3→200, 4→300, 5→450 and 6→600
            // daN/m2. Any other code leaves the previous text in place.
            if (this.paramDescente.chargeExploit == 1)
            {
                chargeExploit.Text = "q = 75 daN / m2 " + controleur.maRM.GetString("AlsazoDC_CoefNiv");
            }
            else if (this.paramDescente.chargeExploit == 2)
            {
                chargeExploit.Text = "q = 150 daN / m2 " + controleur.maRM.GetString("AlsazoDC_CoefNiv");

            }
            else if (this.paramDescente.chargeExploit == 3)
            {
                chargeExploit.Text = "q = 200 daN / m2 " + controleur.maRM.GetString("AlsazoDC_CoefNiv");
            }
            else if (this.paramDescente.chargeExploit == 4)
            {
                chargeExploit.Text = "q = 300 daN / m2 " + controleur.maRM.GetString("AlsazoDC_CoefNiv");
            }
            else if (this.paramDescente.chargeExploit == 5)
            {
                chargeExploit.Text = "q = 450 daN / m2 " + controleur.maRM.GetString("AlsazoDC_CoefNiv");
            }
            else if (this.paramDescente.chargeExploit == 6)
            {
                chargeExploit.Text = "q = 600 daN / m2 " + controleur.maRM.GetString("AlsazoDC_CoefNiv");
            }
        }

        //Permet de colorier les boutons selon les parametres utilisateurs
        public void colorierButton()
        {
            // Every Button in the page's visual tree is reset to white first, including menu and
            // info buttons. After that, at most one button per group is painted pink, and a group
            // whose code matches none of its buttons stays all white.
            foreach (Button b in FindVisualChildren<Button>(this))
            {
                b.Background = System.Windows.Media.Brushes.White;
            }

            //Couverture
            if (this.paramDescente.couverture == "nonRecouvert")
            {
                button_NonRecouvert.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (this.paramDescente.couverture == "bache")
            {
                button_Bache.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (this.paramDescente.couverture == "filet")
            {
                button_Filet.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (this.paramDescente.couverture == "filet50")
            {
                button_Filet50.Background = System.Windows.Media.Brushes.Pink;
            }
            //Ouvrage
            if (this.paramDescente.ouvrage == "ferme")
            {
                button_Ferme.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (this.paramDescente.ouvrage == "ouvert30")
            {
                button_Ouvert30.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (this.paramDescente.ouvrage == "ouvert50")
            {
                button_Ouvert50.Background = System.Windows.Media.Brushes.Pink;
            }
            //Vent
            if (this.paramDescente.regionVent == "1")
            {
                button_Vent1.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (this.paramDescente.regionVent == "2")
            {
                button_Vent2.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (this.paramDescente.regionVent == "3")
            {
                button_Vent3.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (this.paramDescente.regionVent == "4")
            {
                button_Vent4.Background = System.Windows.Media.Brushes.Pink;
            }
            //Saison
            if (this.paramDescente.coefSaison == "08")
            {
                button_Saison08.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (this.paramDescente.coefSaison == "09")
            {
                button_Saison09.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (this.paramDescente.coefSaison == "10")
            {
                button_Saison10.Background = System.Windows.Media.Brushes.Pink;
            }
            //Chantier
            if (this.paramDescente.dureeChantier == "1")
            {
                button_Durée1.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (this.paramDescente.dureeChantier == "2")
            {
                button_Durée2.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (this.paramDescente.dureeChantier == "3")
            {
                button_Durée3.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (this.paramDescente.dureeChantier == "4")
            {
                button_Durée4.Background = System.Windows.Media.Brushes.Pink;
            }
            //Terrain
            if (this.paramDescente.catTerrain == "0")
            {
                button_Terrain0.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (this.paramDescente.catTerrain == "II")
            {
                button_TerrainII.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (this.paramDescente.catTerrain == "IIIa")
            {
                button_TerrainIIIa.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (this.paramDescente.catTerrain == "IIIb")
            {
                button_TerrainIIIb.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (this.paramDescente.catTerrain == "IV")
            {
                button_TerrainIV.Background = System.Windows.Media.Brushes.Pink;
            }
            //Charge Exploit
            if (this.paramDescente.chargeExploit == 1)
            {
                button_Charge1.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (this.paramDescente.chargeExploit == 2)
            {
                button_Charge2.Background = System.Windows.Media.Brushes.Pink;

            }
            else if (this.paramDescente.chargeExploit == 3)
            {
                button_Charge3.Background = System.Windows.Media.Brushes.Pink;

            }
            else if (this.paramDescente.chargeExploit == 4)
            {
                button_Charge4.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (this.paramDescente.chargeExploit == 5)
            {
                button_Charge5.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (this.paramDescente.chargeExploit == 6)
            {
                button_Charge6.Background = System.Windows.Media.Brushes.Pink;
            }

        }

        // Iterator pour chercher tout les boutons cf stackoverflow https://stackoverflow.com/questions/974598/find-all-controls-in-wpf-window-by-type
        private static IEnumerable<T> FindVisualChildren<T>(DependencyObject depObj) where T : DependencyObject
        {
            // Walks the tree depth-first. Each matching child is yielded before its own
            // descendants, and the search continues below matches too. A null root yields nothing.
            if (depObj != null)
            {
                for (int i = 0; i < VisualTreeHelper.GetChildrenCount(depObj); i++)
                {
                    DependencyObject child = VisualTreeHelper.GetChild(depObj, i);
                    if (child != null && child is T)
                    {
                        yield return (T)child;
                    }
                    // The recursion nests one iterator per tree level, so a very deep visual tree
                    // makes each enumeration step cost more.
                    foreach (T childOfChild in FindVisualChildren<T>(child))
                    {
                        yield return childOfChild;
                    }
                }
            }
        }

        /// <summary>
        /// Opens a modeless top-view window on the same controller, so it shows the structure as
        /// currently configured.
        /// </summary>
        private void button_Vue_Dessus_Click(object sender, RoutedEventArgs e)
        {
            VueDessus vueDessus = new VueDessus(controleur);
            vueDessus.Show();
        }
    }
}
