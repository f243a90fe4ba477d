/*
 * A finishing-options page with two combo boxes using fixed labels and integer ids, one for roofer
 * protection and one for pole junction type. Both are loaded from controleur.structureMulti with
 * no active tool. A protection change stores the id, derives a roofer height from it and writes
 * that height to both paramConsole and the structure. It then calls setProtectionCouvreur and
 * redraws. A junction change only stores its id.
 */
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using Noemi.Controleur;

namespace Noemi.Views.Alsazo.Pages_Outils {
    public partial class PageFinition : Page {
        public AlsazoControleur controleur;

        public PageFinition() {
            this.InitializeComponent();
            this.remplirComponent();
        }

        private void remplirComponent() {

            // Key is the integer id stored in the model and Value is the displayed label.
            // Protection ids run from 0 for none to 2.
            List<KeyValuePair<int, string>> source1 = new List<KeyValuePair<int, string>>();
            source1.Add(new KeyValuePair<int, string>(0, "Pas de protection"));
            source1.Add(new KeyValuePair<int, string>(1, "1.5m"));
            source1.Add(new KeyValuePair<int, string>(2, "2m"));
            this.cbb_protectionCouvreur.ItemsSource = source1;
            this.cbb_protectionCouvreur.DisplayMemberPath = "Value";
            this.cbb_protectionCouvreur.SelectedValuePath = "Key";
            // The handler is detached while the stored id is selected, so loading the page does
            // not recompute heights or redraw.
            this.cbb_protectionCouvreur.SelectionChanged -= new SelectionChangedEventHandler(this.cbb_protectionCouvreur_SelectionChanged);
            this.cbb_protectionCouvreur.SelectedValue = this.controleur.structureMulti.idProtecCouvreur;
            this.cbb_protectionCouvreur.SelectionChanged += new SelectionChangedEventHandler(this.cbb_protectionCouvreur_SelectionChanged);

            List<KeyValuePair<int, string>> source2 = new List<KeyValuePair<int, string>>();
            source2.Add(new KeyValuePair<int, string>(0, "Aucun"));
            source2.Add(new KeyValuePair<int, string>(1, "Goupilles"));
            source2.Add(new KeyValuePair<int, string>(2, "Boulons"));
            this.cbbJonctionPoteau.ItemsSource = source2;
            this.cbbJonctionPoteau.DisplayMemberPath = "Value";
            this.cbbJonctionPoteau.SelectedValuePath = "Key";
            this.cbbJonctionPoteau.SelectionChanged -= new SelectionChangedEventHandler(this.cbbJonctionPoteau_SelectionChanged);
            // SelectedValue is matched against the Key ids, here 0 to 2 for the junction type.
            this.cbbJonctionPoteau.SelectedValue = this.controleur.structureMulti.idGoupilles;
            this.cbbJonctionPoteau.SelectionChanged += new SelectionChangedEventHandler(this.cbbJonctionPoteau_SelectionChanged);
        }

        public PageFinition(AlsazoControleur controleur)
        {
            this.InitializeComponent();
            this.controleur = controleur;
            this.remplirComponent();

            // This page uses no canvas tool, so clicks on the drawing are not tied to an editing
            // mode.
            this.controleur.activeTool = AlsazoControleur.Tools.None;
            this.controleur.majAffichageClicOption();
        }

        private void cbb_protectionCouvreur_SelectionChanged(
          object sender,
          SelectionChangedEventArgs e)
        {
            KeyValuePair<int, string> keyValuePair = (KeyValuePair<int, string>)this.cbb_protectionCouvreur.SelectedItem;
            this.controleur.structureMulti.idProtecCouvreur = keyValuePair.Key;
            // getHauteurNivCouvreur is called with the same id for both destinations, the console
            // parameters and the structure.
            this.controleur.paramConsole.hauteurCouvreur = this.controleur.structureMulti.getHauteurNivCouvreur(keyValuePair.Key);
            this.controleur.structureMulti.structure.hauteurCouvreur = this.controleur.structureMulti.getHauteurNivCouvreur(keyValuePair.Key);
            // The id and both heights are set before setProtectionCouvreur and refreshCanva run,
            // so both see the new protection level.
            this.controleur.setProtectionCouvreur();
            this.controleur.refreshCanva();
        }
        public void refreshFenetre() {
        }

        private void cbbJonctionPoteau_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            KeyValuePair<int, string> keyValuePair = (KeyValuePair<int, string>)this.cbbJonctionPoteau.SelectedItem;
            // This only stores the id. No redraw or derived value is updated here.
            this.controleur.structureMulti.idGoupilles = keyValuePair.Key;
        }
    }
}
