/*
 * A WPF page for entering load-descent settings: covering, structure openness, wind region, season
 * coefficient, site duration, terrain category and operating load, each picked from a group of
 * buttons. Each click handler writes one value into the ParamDescenteDeCharge reached through the
 * controller's wind calculation, then calls refreshFenetre. refreshFenetre redraws the structure,
 * reruns every wind calculation, highlights the chosen buttons and fills in the result text
 * blocks. The calculation-note button builds a .docx from the same controller state. All of this
 * reads through controleur, so it must be assigned before refreshFenetre runs.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using Belsalix.Metier;
using System;
using System.Resources;
using System.Linq;
using System.Collections;
using Belsalix.Controleur;
using MigraDoc.DocumentObjectModel.Fields;
using Belsalix.Presentation;
using Microsoft.Win32;
using Belsalix.Metier.Calcul;
using System.Collections.Generic;

namespace Belsalix.Views.Alsazo.Pages_Outils
{
    /// <summary>
    /// Logique d'interaction pour PageDescenteDeCharges.xaml
    /// </summary>
    public partial class PageDescenteDeCharges : Page, InterfaceFenetre
    {
        /// <summary>
        /// Shared controller that every handler and refreshFenetre read through: structureMulti for
        /// the calculations, maListe for the project header, maRM for translated labels.
        /// </summary>
        public AlsazoControleur controleur;

        /// <summary>
        /// Evaluated on every access rather than stored, so writes always go to whatever calculVent
        /// currently hangs off controleur.structureMulti.
        /// </summary>
        public ParamDescenteDeCharge paramDescente => controleur.structureMulti.calculVent.paramDescente;

        public PageDescenteDeCharges()
        {
            InitializeComponent();
            refreshFenetre();
        }

        public PageDescenteDeCharges(AlsazoControleur controleur)
        {
            InitializeComponent();
            this.controleur = controleur;
            // Turns off the controller's active tool before the first refresh draws the structure.
            controleur.activeTool = AlsazoControleur.Tools.None;
            refreshFenetre();
        }

        public void tracerStructure()
        {
            // Drawing is left entirely to the controller; the page only forwards the call.
            controleur.tracerStructure();
        }

        private void button_NoteDeCalcul_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // The list counts as read only when the scroll view has reached the bottom. For
                // example, with ScrollableHeight 400 and VerticalOffset 120 the warning appears,
                // and answering No cancels the export. When the content fits, both values are 0
                // and no prompt is shown.
                bool onContinue = true;
                // on verifie si la liste des options a été consultée
                if (ScrollPageDescenteDeCharges.VerticalOffset < ScrollPageDescenteDeCharges.ScrollableHeight) // detection que la vue de l'utilisateur n'est pas arrivée en bas de la liste
                    if (MessageBox.Show("Certaines options n'ont pas été consultées et/ou modifiées, voulez vous quand meme générer une aide a la note de calcul ?", "Option manquante", MessageBoxButton.YesNo, MessageBoxImage.Warning) == MessageBoxResult.No)
                        onContinue = false;
                if (onContinue)
                {
                    var saveFileDialog = new Microsoft.Win32.SaveFileDialog();
                    saveFileDialog.DefaultExt = ".txt";
                    // Only .docx files are offered in the save dialog. Cancelling the dialog skips
                    // generation entirely.
                    saveFileDialog.Filter = "Text documents (.docx)|*.docx";
                    if (saveFileDialog.ShowDialog() == true)
                    {
                        // The note is built from the wind calculation, the structure and the
                        // controller, plus the chosen path. The client, site, file and plan
                        // references are copied from maListe after construction. They are set
                        // before creationNoteCalcul so the document can use them.
                        NoteCalculAlsazo noteCalcul = new NoteCalculAlsazo(controleur.structureMulti.calculVent, controleur.structureMulti, controleur, saveFileDialog.FileName);
                        noteCalcul.Client = controleur.maListe.nom_entreprise;
                        noteCalcul.Chantier = controleur.maListe.nom_chantier;
                        noteCalcul.Dossier = controleur.maListe.ref_dossier;
                        noteCalcul.Plan = controleur.maListe.ref_plan;
                        GNoteCalculDocx noteTool = new GNoteCalculDocx();
                        // GNoteCalculDocx is the writer handed to the note; creationNoteCalcul
                        // receives the path again alongside it.
                        noteCalcul.creationNoteCalcul(noteTool, saveFileDialog.FileName);
                    }
                }
            }
            catch (Exception exx)
            {
                // Any failure, from the dialog or from generating the note, only shows its
                // message; the page and its parameters stay as they were.
                MessageBox.Show(exx.Message);
            }

        }

        private void button_basPage_Click(object sender, RoutedEventArgs e)
        {
            // Jumping to the end makes VerticalOffset equal ScrollableHeight, which also silences
            // the unread-options warning in the note handler.
            ScrollPageDescenteDeCharges.ScrollToEnd();
        }

        private void button_Couverture_Click(object sender, RoutedEventArgs e)
        {
            // Besides the covering string, the matching entry of listeTypeBache is selected by its
            // idp and stored as the mooring option's typeBache. First throws if no entry has that
            // idp, and this handler has no try block. refreshCanva redraws the canvas after each
            // change. If the sender matches no button, nothing is set, but the page still
            // refreshes.
            if (sender.Equals(button_NonRecouvert))
            {
                paramDescente.couverture = "nonRecouvert";
                controleur.structureMulti.structure.optionAmarrage.typeBache = controleur.structureMulti.structure.optionAmarrage.listeTypeBache.Where(a => a.idp == "nonBache").First();
                controleur.refreshCanva();
            }
            else if (sender.Equals(button_Bache))
            {
                paramDescente.couverture = "bache";
                controleur.structureMulti.structure.optionAmarrage.typeBache = controleur.structureMulti.structure.optionAmarrage.listeTypeBache.Where(a => a.idp == "bache").First();
                controleur.refreshCanva();
            }
            else if (sender.Equals(button_Filet))
            {
                paramDescente.couverture = "filet";
                controleur.structureMulti.structure.optionAmarrage.typeBache = controleur.structureMulti.structure.optionAmarrage.listeTypeBache.Where(a => a.idp == "filet").First();
                controleur.refreshCanva();
            }
            else if (sender.Equals(button_Filet50))
            {
                paramDescente.couverture = "filet50";
                controleur.structureMulti.structure.optionAmarrage.typeBache = controleur.structureMulti.structure.optionAmarrage.listeTypeBache.Where(a => a.idp == "filet50").First();
                controleur.refreshCanva();
            }
            refreshFenetre();
        }

        private void button_Ouvrage_Click(object sender, RoutedEventArgs e)
        {
            // The string values written here are the same literals colorierButton compares
            // against, so both places must change together.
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

        private void button_Vent_Click(object sender, RoutedEventArgs e)
        {
            // The wind region is stored as the strings "1" to "4", not as numbers.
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

        private void button_Saison_Click(object sender, RoutedEventArgs e)
        {
            // Season coefficients are kept as the two-character strings "08", "09" and "10"; the
            // leading zero matters because colorierButton compares the exact text.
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

        private void button_Chantier_Click(object sender, RoutedEventArgs e)
        {
            // The site-duration choice is stored as the strings "1" to "4". The resulting
            // probability coefficient is shown by refreshFenetre after toutCalculer runs.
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

        private void button_Terrain_Click(object sender, RoutedEventArgs e)
        {
            // The terrain category is one of "0", "II", "IIIa", "IIIb" or "IV". The text has to
            // match the comparisons in colorierButton exactly.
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

        private void button_Exploitation_Click(object sender, RoutedEventArgs e)
        {
            // Unlike the other groups, the operating load is an integer from 1 to 6.
            // refreshFenetre maps it to a q value in daN/m2.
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

        /// <summary>
        /// Returns true only when season, wind region and terrain category are all non-null.
        /// Covering, openness, duration and operating load are not checked.
        /// </summary>
        public bool toutesOptionsSelectionnees()
        {
            if (paramDescente.coefSaison == null || paramDescente.regionVent == null || paramDescente.catTerrain == null)
                return false;
            else
                return true;
        }

        public void majCalculVent()
        {
            // Recomputes every wind-calculation result, so the values read back in refreshFenetre
            // reflect the parameters just set.
            controleur.structureMulti.calculVent.toutCalculer();
        }

        private void button_InfoVent_Click(object sender, RoutedEventArgs e)
        {
            // Each of these info buttons opens a new non-modal window on every click; the windows
            // hold no reference to the controller.
            Belsalix.Presentation.FM_InfoVent formuleZoneDeVent = new Belsalix.Presentation.FM_InfoVent();
            formuleZoneDeVent.Show();
        }

        private void button_CoefSaison_Click(object sender, RoutedEventArgs e)
        {
            Belsalix.Presentation.FM_Carte_Saison carteSaison = new Belsalix.Presentation.FM_Carte_Saison();
            carteSaison.Show();
        }

        private void button_CatTerrain_Click(object sender, RoutedEventArgs e)
        {
            var formCatTerrain = new FM_Categorie_Terrain();
            formCatTerrain.Show();
        }

        /// <summary>
        /// Permet de remplir les labels avec les résultats du calcul de la structure
        /// </summary>

        public void refreshFenetre()
        {
            // The order matters: the structure is redrawn and the calculation rerun before any
            // result is read, so the labels never show values from before the last click.
            tracerStructure();
            this.majCalculVent();
            // coloriage des buttons séléctionnés
            colorierButton();
            // partie résultat
            indice_flanPlusCharge.Text = "F" + controleur.structureMulti.indiceFlan;
            // Weights are rounded to two decimals, for example 12.3456 becomes "12.35kg". ToString
            // uses the current culture, so the decimal separator can be a comma.
            resultat_poidsMoise_kg.Text = Math.Round(controleur.structureMulti.poidsMoise.calculTotal, 2).ToString() + "kg";
            resultat_poidsConsole_kg.Text = Math.Round(controleur.structureMulti.poidsConsole.calculTotal, 2).ToString() + "kg";
            resultat_poidsPoteau_kg.Text = Math.Round(controleur.structureMulti.poidsPoteau.calculTotal, 2).ToString() + "kg";
            var z0 = controleur.structureMulti.calculVent.z0;
            var zMin = controleur.structureMulti.calculVent.zmin;
            var kr = controleur.structureMulti.calculVent.kr;
            // z0, zmin and kr come straight from the wind calculation and are shown unrounded.
            tbZ0.Text = "Zo = " + z0;
            tbZmin.Text = "Zmin = " + zMin;
            tbKr.Text = "kr = " + kr;
            var vitesseVent = controleur.structureMulti.calculVent.vitesseBase;
            // vitesseBase is in m/s and is also shown in km/h by multiplying by 3.6; for example,
            // 24 m/s gives 86.4 km/h. The label text comes from the controller's resource manager.
            tbRegionDeVent.Text = controleur.maRM.GetString("AlsazoDC_vitesseVent") + " = " + vitesseVent + " m/s  " + Math.Round(vitesseVent * 3.6f, 2).ToString() +"km/h";
            var coefProba = controleur.structureMulti.calculVent.coefProba;
            // The label is looked up with a plain phrase as its resource key; if the key is
            // missing, GetString returns null and the concatenation just leaves the label out.
            tbDureeChantier.Text = controleur.maRM.GetString("Coefficient de probabilité") + " : " + coefProba;
            resultat_SurfaceInfluence.Text = Math.Round(controleur.structureMulti.surfaceInfluence,2).ToString() + "m2";
            resultat_PressionDynamique.Text =  Math.Round(controleur.structureMulti.pressionDynamique,2).ToString() + "daN/m2";
            resultat_EffortAncrage.Text = Math.Round(controleur.structureMulti.effortAncrage,2).ToString() + "daN";
            // Operating loads 1 to 6 give q = 75, 150, 200, 300, 450 and 600 daN/m2. Any other
            // value leaves the previous text in place.
            if(paramDescente.chargeExploit == 1)
            {
                chargeExploit.Text = "q = 75 daN / m2 " + controleur.maRM.GetString("AlsazoDC_CoefNiv");
            }
            else if(paramDescente.chargeExploit == 2)
            {
                chargeExploit.Text = "q = 150 daN / m2 " + controleur.maRM.GetString("AlsazoDC_CoefNiv");
            }
            else if(paramDescente.chargeExploit == 3)
            {
                chargeExploit.Text = "q = 200 daN / m2 " + controleur.maRM.GetString("AlsazoDC_CoefNiv");
            }
            else if(paramDescente.chargeExploit == 4)
            {
                chargeExploit.Text = "q = 300 daN / m2 " + controleur.maRM.GetString("AlsazoDC_CoefNiv");
            }
            else if(paramDescente.chargeExploit == 5)
            {
                chargeExploit.Text = "q = 450 daN / m2 " + controleur.maRM.GetString("AlsazoDC_CoefNiv");
            }
            else if(paramDescente.chargeExploit == 6)
            {
                chargeExploit.Text = "q = 600 daN / m2 " + controleur.maRM.GetString("AlsazoDC_CoefNiv");
            }

        }

        public void colorierButton()
        {
            // Every button found in the visual tree is first reset to white, and then the chosen
            // button of each group is turned pink. Each group is handled on its own, so an unset
            // or unknown value leaves that whole group white.
            foreach (var item in FindVisualChildren<Button>(this))
            {
                item.Background = Brushes.White;
            }

            if (paramDescente.couverture == "nonRecouvert")
                button_NonRecouvert.Background = Brushes.Pink;
            else if (paramDescente.couverture == "bache")
                button_Bache.Background = Brushes.Pink;
            else if (paramDescente.couverture == "filet")
                button_Filet.Background = Brushes.Pink;
            else if (paramDescente.couverture == "filet50")
                button_Filet50.Background = Brushes.Pink;


            if (paramDescente.ouvrage == "ferme")
                button_Ferme.Background = Brushes.Pink;
            else if (paramDescente.ouvrage == "ouvert30")
                button_Ouvert30.Background = Brushes.Pink;
            else if (paramDescente.ouvrage == "ouvert50")
                button_Ouvert50.Background = Brushes.Pink;


            if (paramDescente.regionVent == "1")
                button_Vent1.Background = Brushes.Pink;
            else if (paramDescente.regionVent == "2")
                button_Vent2.Background = Brushes.Pink;
            else if (paramDescente.regionVent == "3")
                button_Vent3.Background = Brushes.Pink;
            else if (paramDescente.regionVent == "4")
                button_Vent4.Background = Brushes.Pink;


            if (paramDescente.coefSaison == "08")
                button_Saison08.Background = Brushes.Pink;
            else if (paramDescente.coefSaison == "09")
                button_Saison09.Background = Brushes.Pink;
            else if (paramDescente.coefSaison == "10")
                button_Saison10.Background = Brushes.Pink;

            if (paramDescente.dureeChantier == "1")
                button_Durée1.Background = Brushes.Pink;
            else if (paramDescente.dureeChantier == "2")
                button_Durée2.Background = Brushes.Pink;
            else if (paramDescente.dureeChantier == "3")
                button_Durée3.Background = Brushes.Pink;
            else if (paramDescente.dureeChantier == "4")
                button_Durée4.Background = Brushes.Pink;

            if (paramDescente.catTerrain == "0")
                button_Terrain0.Background = Brushes.Pink;
            else if (paramDescente.catTerrain == "II")
                button_TerrainII.Background = Brushes.Pink;
            else if (paramDescente.catTerrain == "IIIa")
                button_TerrainIIIa.Background = Brushes.Pink;
            else if (paramDescente.catTerrain == "IIIb")
                button_TerrainIIIb.Background = Brushes.Pink;
            else if (paramDescente.catTerrain == "IV")
                button_TerrainIV.Background = Brushes.Pink;

            if (paramDescente.chargeExploit == 1)
                button_Charge1.Background = Brushes.Pink;
            else if (paramDescente.chargeExploit == 2)
                button_Charge2.Background = Brushes.Pink;
            else if (paramDescente.chargeExploit == 3)
                button_Charge3.Background = Brushes.Pink;
            else if (paramDescente.chargeExploit == 4)
                button_Charge4.Background = Brushes.Pink;
            else if (paramDescente.chargeExploit == 5)
                button_Charge5.Background = Brushes.Pink;
            else if (paramDescente.chargeExploit == 6)
                button_Charge6.Background = Brushes.Pink;
        }

        /// <summary>
        /// Walks the visual tree depth-first and lazily. Each child is yielded if it is of type T,
        /// followed by all of its matching descendants, so nested buttons are found too. A null
        /// root yields nothing.
        /// </summary>
        private static IEnumerable<T> FindVisualChildren<T>(DependencyObject depObj)
        where T : DependencyObject
        {
            if (depObj != null)
            {
                for (int i = 0; i < VisualTreeHelper.GetChildrenCount(depObj); i++)
                {
                    DependencyObject child = VisualTreeHelper.GetChild(depObj, i);
                    // The `is T` test already excludes null; the separate null check changes
                    // nothing.
                    if (child != null && child is T)
                    {
                        yield return (T)child;
                    }
                    foreach (T childOfChild in FindVisualChildren<T>(child))
                    {
                        yield return childOfChild;
                    }
                }
            }
        }

        private void button_Vue_Dessus_Click(object sender, RoutedEventArgs e)
        {
            // The top view gets the same controller instance, so it works on the same structure as
            // this page.
            VueDessus vueDessus = new VueDessus(controleur);
            vueDessus.Show();
        }
    }


}
