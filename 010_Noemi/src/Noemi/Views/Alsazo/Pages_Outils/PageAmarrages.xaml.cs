/*
 * Shows the mooring options of the controller's current structure in two combo boxes and writes
 * the user's choices back into that structure. The constructor taking a controller must be used,
 * because filling the boxes and both handlers read it. Choosing a cover type also redraws the
 * canvas and copies a matching coverage value into the wind calculation settings.
 */
using System.Windows;
using System.Windows.Controls;

namespace Noemi.Views.Alsazo.Pages_Outils
{
    /// <summary>
    /// Logique d'interaction pour PageAmarrages.xaml
    /// </summary>
    public partial class PageAmarrages : Page, InterfaceFenetre
    {
        /// <summary>
        /// Set only by the constructor that takes a controller; the parameterless constructor
        /// leaves it null.
        /// </summary>
        public Controleur.AlsazoControleur controleur;
        public PageAmarrages()
        {
            InitializeComponent();
        }
        public PageAmarrages(Controleur.AlsazoControleur controleur)
        {
            InitializeComponent();
            this.controleur = controleur;
            // Must run after the controller is stored, since it reads the option lists from it;
            // then no tool is left active while this page is shown.
            remplirValeur();
            this.controleur.activeTool = Controleur.AlsazoControleur.Tools.None;
            this.controleur.majAffichageClicOption();
            refreshFenetre();
        }


        public void remplirValeur()
        {
            this.cb_bache.ItemsSource = this.controleur.structureMulti.structure.optionAmarrage.listeTypeBache; 
            this.cb_bache.DisplayMemberPath = "nomp";
            // The handler is detached while the saved value is selected, so the initial selection
            // does not write back or redraw; it is reattached afterwards. With no
            // SelectedValuePath set, SelectedValue is matched against the list items themselves.
            this.cb_bache.SelectionChanged -= cb_bache_SelectionChanged;
            this.cb_bache.SelectedValue = controleur.structureMulti.structure.optionAmarrage.typeBache;
            this.cb_bache.SelectionChanged += cb_bache_SelectionChanged;

            this.cb_raccords.ItemsSource = this.controleur.structureMulti.structure.optionAmarrage.listeTypeRaccord;
            this.cb_raccords.DisplayMemberPath = "nomp";
            this.cb_raccords.SelectionChanged -= cb_raccords_SelectionChanged;
            this.cb_raccords.SelectedValue = controleur.structureMulti.structure.optionAmarrage.typeRaccord;
            this.cb_raccords.SelectionChanged += cb_raccords_SelectionChanged;
        }

        public void refreshFenetre()
        {

        }

        private void cb_raccords_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // The selected item is cast straight to the raccord type and stored.
            controleur.structureMulti.structure.optionAmarrage.typeRaccord = (Metier.TypeRaccord)(cb_raccords.SelectedItem);
        }

        private void cb_bache_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            
            // The new cover type is stored before the redraw so the canvas draws the current
            // choice.
            controleur.structureMulti.structure.optionAmarrage.typeBache = (Metier.TypeBache)(cb_bache.SelectedItem);
            controleur.refreshCanva();
            // Maps the cover identifier to the coverage text used by the wind calculation; an
            // identifier other than these four leaves the previous coverage unchanged.
            if (controleur.structureMulti.structure.optionAmarrage.typeBache.idp == "nonBache")
            {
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
