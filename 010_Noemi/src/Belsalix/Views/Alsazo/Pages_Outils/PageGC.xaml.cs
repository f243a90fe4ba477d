/*
 * Binds two combo boxes to settings of the structure held by the controller. Each box lists pairs
 * whose Key is a localized label from controleur.maRM and whose Value is a fixed code; the box
 * shows Key and selects by Value. The first selection comes from controleur (getTypeGCId of
 * structure.idTypeGC, getPositionGC of structure.isGCInt) while the handler is detached, so
 * loading the page writes nothing back. After that, each user change passes the chosen code to
 * setTypeGCID or setPositionGC.
 */
using Belsalix.Controleur;
using Belsalix.Metier.Client;
using Belsalix.Metier.EchaEst; 
using Belsalix.Metier.Echelle;
using Belsalix.Metier.IO;
using Belsalix.Outils;
using System;
using System.Collections.Generic;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using System.Resources; 
using Belsalix.Outils.IO;

namespace Belsalix.Views.Alsazo.Pages_Outils
{
    /// <summary>
    /// Logique d'interaction pour PageGC.xaml
    /// </summary>
    public partial class PageGC : Page, InterfaceFenetre
    {
        /// <summary>
        /// Controller reached through by remplirComponent and both handlers; remplirComponent
        /// dereferences it, so it must be set before that call.
        /// </summary>
        public AlsazoControleur controleur;

        public PageGC()
        {
            InitializeComponent();
            remplirComponent(); 
        }

        /// <summary>
        /// controleur is assigned before remplirComponent because filling the boxes reads the
        /// current structure through it; the active tool is then reset to None and the click-option
        /// display updated.
        /// </summary>
        public PageGC(AlsazoControleur controleur)
        {
            InitializeComponent();
            this.controleur = controleur;
            remplirComponent(); 

            this.controleur.activeTool = AlsazoControleur.Tools.None;
            this.controleur.majAffichageClicOption();
        }

        private void remplirComponent()
        {
            //Remplissage de la comboBox
            List<KeyValuePair<string, string>> listGc = new List<KeyValuePair<string, string>>();
            listGc.Add(new KeyValuePair<string, string>(controleur.maRM.GetString("mds"), "mds"));
            listGc.Add(new KeyValuePair<string, string>(controleur.maRM.GetString("epi"), "epi"));

            cb_typeGC.ItemsSource = listGc;
            cb_typeGC.DisplayMemberPath = "Key";
            cb_typeGC.SelectedValuePath = "Value";

            // Detached so that setting SelectedValue from the stored structure raises no
            // SelectionChanged into setTypeGCID; it is reattached right after.
            cb_typeGC.SelectionChanged -= cb_typeGC_SelectionChanged;
            cb_typeGC.SelectedValue = controleur.getTypeGCId(controleur.structureMulti.structure.idTypeGC);
            cb_typeGC.SelectionChanged += cb_typeGC_SelectionChanged;

            //List Position GC 
            List<KeyValuePair<string, string>> listPositionGC = new List<KeyValuePair<string, string>>();
            listPositionGC.Add(new KeyValuePair<string, string>(controleur.maRM.GetString("Ext"), "ext"));
            listPositionGC.Add(new KeyValuePair<string, string>(controleur.maRM.GetString("int_ext"), "int_ext"));


            cb_positionGC.ItemsSource = listPositionGC;
            cb_positionGC.DisplayMemberPath = "Key";
            cb_positionGC.SelectedValuePath = "Value";

             // Same detach and reattach as above, so the position stored in structure.isGCInt is
             // shown without being written back through setPositionGC.
             cb_positionGC.SelectionChanged -= cb_positionGC_SelectionChanged;
             cb_positionGC.SelectedValue = controleur.getPositionGC(controleur.structureMulti.structure.isGCInt);
             cb_positionGC.SelectionChanged += cb_positionGC_SelectionChanged;


        }

        private void cb_typeGC_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // The cast holds because ItemsSource is a list of KeyValuePair; Value carries the code
            // ("mds" or "epi"), not the translated label.
            KeyValuePair<string, string> value = (KeyValuePair<string, string>) cb_typeGC.SelectedItem;
            controleur.setTypeGCID(value.Value); 
        }

        private void cb_positionGC_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            KeyValuePair<string, string> value = (KeyValuePair<string, string>) cb_positionGC.SelectedItem;
            controleur.setPositionGC(value.Value); 
        }

        /// <summary>
        /// Nothing is refreshed here: both boxes take the controller's state only when the page is
        /// built.
        /// </summary>
        public void refreshFenetre()
        {
            
        }
    }
}
