/*
 * A tool page with two combo boxes for the GC type, coded "mds" or "epi", and GC position, coded
 * "ext" or "int_ext", each showing localized labels from maRM. The initial selections come from
 * the controller mapping structure.idTypeGC and structure.isGCInt to codes. The handlers pass the
 * chosen code back through setTypeGCID or setPositionGC, leaving conversion and any redraw to the
 * controller. No canvas tool is active while this page is shown.
 */
using System.Collections;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using Noemi.Controleur;

namespace Noemi.Views.Alsazo.Pages_Outils {
    public partial class PageGC : Page, InterfaceFenetre {
        /// <summary>
        /// This is the shared controller supplying the labels, the model and the setters. It stays
        /// null when the parameterless constructor is used.
        /// </summary>
        public AlsazoControleur controleur;

        public PageGC() {
            this.InitializeComponent();
            this.remplirComponent();
        }

        public PageGC(AlsazoControleur controleur) {
            this.InitializeComponent();

            this.controleur = controleur;
            this.remplirComponent();

            this.controleur.activeTool = AlsazoControleur.Tools.None;
            this.controleur.majAffichageClicOption();
        }

        /// <summary>
        /// This reads controleur.maRM and structureMulti, so it depends on controleur being set.
        /// The second constructor assigns it before calling this method.
        /// </summary>
        private void remplirComponent() {
            List<KeyValuePair<string, string>> list = new List<KeyValuePair<string, string>>();
            list.Add(new KeyValuePair<string, string>(this.controleur.maRM.GetString("mds"), "mds"));
            list.Add(new KeyValuePair<string, string>(this.controleur.maRM.GetString("epi"), "epi"));
            this.cb_typeGC.ItemsSource = (IEnumerable) list;
            this.cb_typeGC.DisplayMemberPath = "Key";
            this.cb_typeGC.SelectedValuePath = "Value";
            // The handler is detached so that selecting the stored type does not call setTypeGCID
            // during loading.
            this.cb_typeGC.SelectionChanged -= new SelectionChangedEventHandler(this.cb_typeGC_SelectionChanged);
            // SelectedValue is compared with the Value codes, so an item is selected only when
            // getTypeGCId returns "mds" or "epi".
            this.cb_typeGC.SelectedValue = this.controleur.getTypeGCId(this.controleur.structureMulti.structure.idTypeGC);
            this.cb_typeGC.SelectionChanged += new SelectionChangedEventHandler(this.cb_typeGC_SelectionChanged);
            List<KeyValuePair<string, string>> source = new List<KeyValuePair<string, string>>();
            source.Add(new KeyValuePair<string, string>(this.controleur.maRM.GetString("Ext"), "ext"));
            source.Add(new KeyValuePair<string, string>(this.controleur.maRM.GetString("int_ext"), "int_ext"));
            this.cb_positionGC.ItemsSource = (IEnumerable) source;
            this.cb_positionGC.DisplayMemberPath = "Key";
            this.cb_positionGC.SelectedValuePath = "Value";
            this.cb_positionGC.SelectionChanged -= new SelectionChangedEventHandler(this.cb_positionGC_SelectionChanged);
            this.cb_positionGC.SelectedValue = this.controleur.getPositionGC(this.controleur.structureMulti.structure.isGCInt);
            this.cb_positionGC.SelectionChanged += new SelectionChangedEventHandler(this.cb_positionGC_SelectionChanged);
        }

        private void cb_typeGC_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            KeyValuePair<string, string> keyValuePair = (KeyValuePair<string, string>)this.cb_typeGC.SelectedItem;
            // The string code is passed here, not a numeric id, and the controller turns it into
            // idTypeGC.
            this.controleur.setTypeGCID(keyValuePair.Value);
        }

        private void cb_positionGC_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            KeyValuePair<string, string> keyValuePair = (KeyValuePair<string, string>)this.cb_positionGC.SelectedItem;
            // As with the type, the code "ext" or "int_ext" goes to the controller, which sets the
            // position.
            this.controleur.setPositionGC(keyValuePair.Value);
        }

        public void refreshFenetre()
        {
        }
    }
}
