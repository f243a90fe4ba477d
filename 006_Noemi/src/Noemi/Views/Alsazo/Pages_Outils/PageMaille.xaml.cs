/*
 * Lets the user set the mesh length and width, the floor height and the structure length of the
 * structure held by AlsazoControleur, and pushes each change to that controller. The combo boxes
 * are filled from one dictionary keyed in centimetres, and the text boxes accept only digits and
 * one separator. Click or Enter handlers parse the text with the invariant culture before calling
 * the controller and redrawing the canvas. The height is shown either exactly or rounded down to
 * half metres, and the two derived heights follow the shown value. Selection handlers are detached
 * whenever the code itself changes a combo box, so only user choices reach the controller.
 */
using Noemi.Controleur;
using Noemi.Metier;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Resources;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace Noemi.Views.Alsazo.Pages_Outils
{
    /// <summary>
    /// Logique d'interaction pour PageMaille.xaml
    /// </summary>
    public partial class PageMaille : Page, InterfaceFenetre
    {
        public List<KeyValuePair<int, string>> listeLongueur = new List<KeyValuePair<int, string>>();
        public List<KeyValuePair<string, string>> listeTypeHauteur = new List<KeyValuePair<string, string>>();
        /// <summary>
        /// Mesh sizes keyed in centimetres with their display labels; both the length and the width
        /// combo boxes use this dictionary.
        /// </summary>
        public Dictionary<int, string> dictLongueurMaille = new Dictionary<int, string>();

        public AlsazoControleur controleurAlsazo;
        /// <summary>
        /// The height shown in tb_HauteurPlancher: the stored floor height, or that height rounded
        /// down to a multiple of 0.5 in simplified mode.
        /// </summary>
        private float valeurAffichageHauteur;


        protected ResourceManager maRM;//ResourceManager de nos langues



        /// <summary>
        /// The parameterless constructor never assigns controleurAlsazo, so remplirListComboBox
        /// and the lines after it reach a null controller field.
        /// </summary>
        public PageMaille()
        {
            InitializeComponent();
            remplirListComboBox();
            maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());

            controleurAlsazo.activeTool = AlsazoControleur.Tools.None;

            controleurAlsazo.majAffichageClicOption();
        }

        public PageMaille(AlsazoControleur controleur)
        {
            InitializeComponent();
            controleurAlsazo = controleur;
            // maRM must be created before remplirListComboBox runs, because it reads the
            // height-type labels from it.
            maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            remplirListComboBox();

            controleurAlsazo.activeTool = AlsazoControleur.Tools.None;

            if(!controleurAlsazo.structureMulti.isSImplifie)
            {
                valeurAffichageHauteur = controleurAlsazo.structureMulti.HauteurPlancher;
            }
            else
            {
                valeurAffichageHauteur = getHauteurSimplifie(controleurAlsazo.structureMulti.HauteurPlancher);
            }

            // tb_hauteurGC and tb_hauteurTravail show the displayed height plus 1 and plus 2; for
            // example, 2.5 gives 3.5 and 4.5.
            tb_HauteurPlancher.Text = valeurAffichageHauteur + "";
            tb_hauteurGC.Text = (valeurAffichageHauteur + 1) + "";
            tb_hauteurTravail.Text = (valeurAffichageHauteur + 2) + "";


            controleurAlsazo.majAffichageClicOption();
        }
        
        /// <summary>
        /// Must run only once per page, because a second call would add the same keys to
        /// dictLongueurMaille again and throw ArgumentException.
        /// </summary>
        public void remplirListComboBox()
        {
            KeyValuePair<int, string> valSelectLongueur = new KeyValuePair<int, string>(250, "2, 5 m");
            dictLongueurMaille.Add(70, "0, 7 m");
            dictLongueurMaille.Add(100, "1 m");
            dictLongueurMaille.Add(150, "1,5 m");
            dictLongueurMaille.Add(200, "2 m");
            dictLongueurMaille.Add(valSelectLongueur.Key, valSelectLongueur.Value);
            dictLongueurMaille.Add(300, "3 m");

            // The width of row 1 is converted from metres to a centimetre key; for example, 1.5
            // gives 150. A width with no matching key yields the default pair (0, null), which
            // leaves the combo box without a selection.
            int largeur = (int)System.Math.Round(controleurAlsazo.structureMulti.structure.rows[1].largeur * 100, 1);

            KeyValuePair<int, string> valSelectLargeMaille = dictLongueurMaille.FirstOrDefault(x => x.Key == largeur);

            listeTypeHauteur.Add(new KeyValuePair<string, string>("plancher", maRM.GetString("detaille")));
            listeTypeHauteur.Add(new KeyValuePair<string, string>("echafaudage", maRM.GetString("approximatif")));
            string valSelectHauteur = "plancher";
            if (controleurAlsazo.structureMulti.isSImplifie)
            {
                valSelectHauteur = "echafaudage";
            }

            cb_longueurMaille.ItemsSource = dictLongueurMaille;
            cb_longueurMaille.DisplayMemberPath = "Value";
            cb_longueurMaille.SelectedValuePath = "Key";
            // KeyValuePair compares by value, so this pair selects the 250 entry of the
            // dictionary.
            cb_longueurMaille.SelectedItem = valSelectLongueur;

            cbb_largeurMaille.ItemsSource = dictLongueurMaille;
            cbb_largeurMaille.DisplayMemberPath = "Value";
            cbb_largeurMaille.SelectedValuePath = "Key";
            // The handler is detached while the initial selection is set, so changerLargeurMaille
            // is not called with the width the structure already has.
            cbb_largeurMaille.SelectionChanged -= tb_largeurMaille_SelectionChanged;
            cbb_largeurMaille.SelectedItem = valSelectLargeMaille;
            cbb_largeurMaille.SelectionChanged += tb_largeurMaille_SelectionChanged;

            cbb_typeHauteur.ItemsSource = listeTypeHauteur;
            cbb_typeHauteur.DisplayMemberPath = "Value";
            cbb_typeHauteur.SelectedValuePath = "Key";
            cbb_typeHauteur.SelectionChanged -= cbb_typeHauteur_SelectionChanged;
            cbb_typeHauteur.SelectedValue = valSelectHauteur;
            cbb_typeHauteur.SelectionChanged += cbb_typeHauteur_SelectionChanged;
        }


        private void NumberValidationTextBox(object sender, TextCompositionEventArgs e)
        {
            // Rejects typed text containing anything but digits, comma or dot, and rejects a
            // separator when the box already has one. For example, with 1,5 in the box, typing .
            // is refused.
            Regex regex = new Regex("[^0-9,.]+");
            TextBox textBox = sender as TextBox;
            bool deuxVirguleContenus = e.Text == "." || e.Text == ",";
            deuxVirguleContenus &= textBox.Text.Contains(",") || textBox.Text.Contains(".");
            e.Handled = regex.IsMatch(e.Text) || deuxVirguleContenus;
        }

        private void HauteurStructure_Click(object sender, RoutedEventArgs e)
        {
            if (tb_HauteurPlancher.Text != "")
            {
                // ',' is replaced by '.' and the value is parsed with the invariant culture, so
                // either separator is read as the decimal separator.
                tb_HauteurPlancher.Text = tb_HauteurPlancher.Text.Replace(",", ".");
                float taille;
                // Unparsable text leaves the structure unchanged and returns without a message.
                if (!float.TryParse(tb_HauteurPlancher.Text, NumberStyles.Float, CultureInfo.InvariantCulture, out taille))
                {
                    return;
                }
                
                //partie waning
                if (taille >= 24f)
                {
                    MessageBox.Show(maRM.GetString("ErreurHauteurNorme"),
                        maRM.GetString("Avertissement"), MessageBoxButton.OK, MessageBoxImage.Warning);
                    controleurAlsazo.setWarningText(true, "Hauteur");
                }
                else
                {
                    controleurAlsazo.setWarningText(false, "Hauteur");
                }

                // The accepted range is 0.7 to 50, with a minimum of 4 when the structure has a
                // pedestrian passage. For example, 3 is refused with a passage but accepted
                // without one.
                if (taille >= 0.7 && taille <= 50f
                    && (controleurAlsazo.structureMulti.structure.isPassagePieton == false || taille >= 4))
                {
                    // Client versions cannot go to 24 or above: the box reverts to the stored
                    // height and the structure is left unchanged.
                    if (controleurAlsazo.isVersionClient && taille >= 24f)
                    {
                        MessageBox.Show(maRM.GetString("ErreurHauteurAlsazoClient"), "", MessageBoxButton.OK);
                        tb_HauteurPlancher.Text = "50";
                        if (!controleurAlsazo.structureMulti.isSImplifie)
                        {
                            taille = controleurAlsazo.structureMulti.HauteurPlancher;
                        }
                        else
                        {
                            taille = getHauteurSimplifie(controleurAlsazo.structureMulti.HauteurPlancher);
                        }
                        tb_HauteurPlancher.Text = taille + "";
                    }
                    else
                    {
                        controleurAlsazo.reglerHauteurStructure(taille);
                    }
                }
                else
                {
                    // Out-of-range input is refused, and the box ends up showing the stored
                    // height, rounded down to 0.5 in simplified mode; for example, entering 60
                    // brings back the current height.
                    MessageBox.Show(maRM.GetString("ErreurHauteurAlsazo"), "", MessageBoxButton.OK);
                    if (taille < 0.7)
                    {
                        tb_HauteurPlancher.Text = "0.7";
                    }
                    else
                    {
                        tb_HauteurPlancher.Text = "50";
                    }
                    if (!controleurAlsazo.structureMulti.isSImplifie)
                    {
                        taille = controleurAlsazo.structureMulti.HauteurPlancher;
                    }
                    else
                    {
                        taille = getHauteurSimplifie(controleurAlsazo.structureMulti.HauteurPlancher);
                    }
                    tb_HauteurPlancher.Text = taille + "";
                }
                controleurAlsazo.refreshCanva();
                // These two are refreshed with an m suffix, unlike in the constructor and in
                // cbb_typeHauteur_SelectionChanged.
                tb_hauteurGC.Text = (taille + 1.0f) + "m";
                tb_hauteurTravail.Text = (taille + 2.0f) + "m";
            }
        }

        private void GenerateStructure_Click(object sender, RoutedEventArgs e)
        {
            MessageBoxResult mr = MessageBox.Show(maRM.GetString("ValiderChoixChangementLongueurAlsazo"), "", MessageBoxButton.YesNo);

            if (mr == MessageBoxResult.Yes)
            {
                // The selected key is the mesh length in centimetres. The structure length text is
                // parsed like the height, with either a comma or a dot as separator.
                KeyValuePair<int, string> items = (KeyValuePair<int, string>)cb_longueurMaille.SelectedItem;
                int longueur = items.Key;
                
                tb_longueurStructure.Text = tb_longueurStructure.Text.Replace(",", ".");
                float poutreLong;
                if (!float.TryParse(tb_longueurStructure.Text, NumberStyles.Float, CultureInfo.InvariantCulture, out poutreLong))
                {
                    return;
                }
                // Reached only after a Yes answer and a successful parse; the structure is rebuilt
                // from both values.
                controleurAlsazo.refaireStructure(longueur, poutreLong);
                controleurAlsazo.refreshCanva();
            }

        }

        private void tb_largeurMaille_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            KeyValuePair<int, string> items = (KeyValuePair<int, string>)cbb_largeurMaille.SelectedItem;
            int longueur = items.Key;
            // The key in centimetres is converted to metres; for example, 150 gives 1.5. When the
            // controller refuses the width, the selection is set back to 70 with the handler
            // detached, so the reset is not sent to the controller.
            if(!controleurAlsazo.changerLargeurMaille((float)longueur/100))
            {
                MessageBox.Show(maRM.GetString("ErreurLargueurMaillePassagePieton"));
                cbb_largeurMaille.SelectionChanged -= tb_largeurMaille_SelectionChanged;
                cbb_largeurMaille.SelectedValue = 70;
                cbb_largeurMaille.SelectionChanged += tb_largeurMaille_SelectionChanged;
            }
        }

        private void cbb_typeHauteur_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // Sets isSImplifie on the structure and recomputes the shown value; HauteurPlancher
            // itself is not written here.
            if(cbb_typeHauteur.SelectedValue.ToString() == "plancher")
            {
                controleurAlsazo.structureMulti.isSImplifie = false;
                valeurAffichageHauteur = controleurAlsazo.structureMulti.HauteurPlancher;
            }
            else if (cbb_typeHauteur.SelectedValue.ToString() == "echafaudage")
            {
                controleurAlsazo.structureMulti.isSImplifie = true;
                valeurAffichageHauteur = getHauteurSimplifie(controleurAlsazo.structureMulti.HauteurPlancher);
            }
            tb_HauteurPlancher.Text = valeurAffichageHauteur + "";
            tb_hauteurGC.Text = (valeurAffichageHauteur + 1) + "";
            tb_hauteurTravail.Text = (valeurAffichageHauteur + 2) + "";
        }

        private float getHauteurSimplifie(float hauteurPlancher)
        {
            float valeur = 0.0f;
            // Rounds down to a multiple of 0.5 by repeated subtraction; for example, 2.7 gives
            // 2.5, and anything below 0.5, including negatives, gives 0.
            while (hauteurPlancher >= 0.5)
            {
                valeur += 0.5f;
                hauteurPlancher -= 0.5f;
            }
            return valeur;
        }

        public void refreshFenetre()
        {
            // Re-syncs the width combo box with row 1 of the structure without calling
            // changerLargeurMaille again.
            int largeur = (int)System.Math.Round(controleurAlsazo.structureMulti.structure.rows[1].largeur * 100, 1);
            cbb_largeurMaille.SelectionChanged -= tb_largeurMaille_SelectionChanged;
            cbb_largeurMaille.SelectedValue = largeur;
            cbb_largeurMaille.SelectionChanged += tb_largeurMaille_SelectionChanged;
        }

        /// <summary>
        /// Utilisé par la texte box de hauteur de plancher lorsqu'elle a le focus
        /// Il permet de changer la valeur quand on appuye sur entrer. On peut donc plus utilisé le bouton pour ça
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void TextBox_ValidateHauteur(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return)
            {
                HauteurStructure_Click(sender, e);
                // Marks Enter as handled so the box or the page does not process it further.
                e.Handled = true;
            }
        }

        /// <summary>
        /// Utilisé par la texte box de longueur de maille lorsqu'elle a le focus
        /// Il permet de changer la valeur quand on appuye sur entrer. On peut donc plus utilisé le bouton pour ça
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void TextBox_ValidateLongueur(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return)
            {
                GenerateStructure_Click(sender, e);
                e.Handled = true;
            }
        }
    }
}
