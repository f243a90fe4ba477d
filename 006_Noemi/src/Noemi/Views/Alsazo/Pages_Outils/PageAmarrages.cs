/*
 * Shows the mooring options of the controller's current structure: a tarp-type list and a
 * connector-type list, each filled from and written back to
 * controleur.structureMulti.structure.optionAmarrage. The constructor that takes the controller
 * loads both lists, clears the active tool and updates the option display. Picking a connector
 * only stores it. Picking a tarp also redraws the canvas and copies a matching covering value into
 * the wind calculation parameters. The parameterless constructor sets no controller, so anything
 * that reads controleur needs the other constructor.
 */
using System.Windows;
using System.Windows.Controls;
using Noemi.Metier;
using Noemi.Controleur;

namespace Noemi.Views.Alsazo.Pages_Outils
{
    /// <summary>
    /// Logique d'interaction pour PageAmarrages.xaml
    /// </summary>
    public partial class PageAmarrages : Page, InterfaceFenetre
    {
        
        public AlsazoControleur controleur;

        public PageAmarrages()
        {
            InitializeComponent();
        }

        public PageAmarrages (AlsazoControleur controleur)
        {
            InitializeComponent();
            // The controller is stored before remplirValeur runs, because remplirValeur reads
            // every list and current value from it.
            this.controleur = controleur;
            remplirValeur();
            // No tool is active while this page is open, and majAffichageClicOption is called only
            // after that change.
            this.controleur.activeTool = AlsazoControleur.Tools.None;
            
            this.controleur.majAffichageClicOption();
            refreshFenetre();
        }

        

        

        public void remplirValeur()
        {
            cb_bache.ItemsSource = controleur.structureMulti.structure.optionAmarrage.listeTypeBache;
            cb_bache.DisplayMemberPath = "nomp";
            // The handler is removed before the stored value is selected, so the initial selection
            // does not fire it. That would write the same value back, and for tarps would also
            // redraw the canvas. With no SelectedValuePath set, WPF compares SelectedValue with
            // the items themselves.
            cb_bache.SelectionChanged -= new SelectionChangedEventHandler(cb_bache_SelectionChanged);
            cb_bache.SelectedValue = controleur.structureMulti.structure.optionAmarrage.typeBache;
            cb_bache.SelectionChanged += new SelectionChangedEventHandler(cb_bache_SelectionChanged);

            cb_raccords.ItemsSource = controleur.structureMulti.structure.optionAmarrage.listeTypeRaccord;
            cb_raccords.DisplayMemberPath = "nomp";
            // The same detach and reattach is used here, so opening the page does not count as a
            // user choice.
            cb_raccords.SelectionChanged -= new SelectionChangedEventHandler(cb_raccords_SelectionChanged);
            cb_raccords.SelectedValue = controleur.structureMulti.structure.optionAmarrage.typeRaccord;
            cb_raccords.SelectionChanged += new SelectionChangedEventHandler(cb_raccords_SelectionChanged);
            
        }

        public void refreshFenetre()
        {
            
        }

        private void cb_raccords_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            controleur.structureMulti.structure.optionAmarrage.typeRaccord = (TypeRaccord)cb_raccords.SelectedItem;
        }

        private void cb_bache_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            controleur.structureMulti.structure.optionAmarrage.typeBache = (TypeBache)cb_bache.SelectedItem;
            // The canvas is redrawn from the tarp type just stored on optionAmarrage.
            controleur.refreshCanva();

            // gestion nu 
            if(controleur.structureMulti.structure.optionAmarrage.typeBache.idp == "nonBache")
            {
                // The tarp id maps to the wind covering: nonBache becomes nonRecouvert, while
                // bache, filet and filet50 are copied unchanged. Any other id leaves couverture as
                // it was.
                controleur.structureMulti.calculVent.paramDescente.couverture = "nonRecouvert";
            }
            else if (controleur.structureMulti.structure.optionAmarrage.typeBache.idp == "bache")
            {
                controleur.structureMulti.calculVent.paramDescente.couverture = "bache";
            }
            else if (controleur.structureMulti.structure.optionAmarrage.typeBache.idp == "filet")
            {
                controleur.structureMulti.calculVent.paramDescente.couverture = "filet";
            }
            else if (controleur.structureMulti.structure.optionAmarrage.typeBache.idp == "filet50")
            {
                controleur.structureMulti.calculVent.paramDescente.couverture = "filet50";
            }
        }
    }
}
