/*
 * Tool page that edits the maille layout and the floor height of the structure held by
 * controleurAlsazo. Construction fills the maille dictionary (centimetre keys, metre labels) and
 * the two height modes, preselects values from the structure with handlers detached, and then
 * shows the height with the two derived heights (+1 and +2). Typed height input is filtered key by
 * key, parsed with either decimal separator and range-checked. It is then either passed to
 * reglerHauteurStructure or replaced by the stored height. When isSImplifie is true, heights are
 * shown rounded down to 0.5 steps by getHauteurSimplifie.
 */
using Belsalix.Controleur;
using Belsalix.Metier.Client;
using Belsalix.Metier.EchaEst; 
using Belsalix.Metier.Echelle;
using Belsalix.Metier.IO;
using Belsalix.Outils;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using System.Resources; 
using System.Reflection;
using Belsalix.Outils.IO;

namespace Belsalix.Views.Alsazo.Pages_Outils
{
    /// <summary>
    /// Logique d'interaction pour PageMaille.xaml
    /// </summary>
    public partial class PageMaille : Page, InterfaceFenetre
    {
        public AlsazoControleur controleurAlsazo;
        /// <summary>
        /// Height shown in tb_HauteurPlancher: the raw HauteurPlancher, or its 0.5-step floor when
        /// isSImplifie is true.
        /// </summary>
        private float valeurAffichageHauteur = 0; 

        public List<KeyValuePair<int, string>> listeLongueur = new List<KeyValuePair<int, string>>();
        public List<KeyValuePair<string, string>> listeTypeHauteur = new List<KeyValuePair<string, string>>();

        protected ResourceManager maRM;
        /// <summary>
        /// Keys are sizes in centimetres (70 is shown as "0, 7 m"); the same dictionary feeds both
        /// cb_longueurMaille and cbb_largeurMaille. Add throws on a duplicate key, so
        /// remplirListComboBox can fill it only once per page instance.
        /// </summary>
        public Dictionary<int, string> dictLongueurMaille = new Dictionary<int, string>();

     
        /// <summary>
        /// controleurAlsazo is never assigned in this constructor, so remplirListComboBox and
        /// the tool reset would dereference null.
        /// </summary>
        public PageMaille()
        {
            InitializeComponent();
            remplirListComboBox(); 
            maRM = new ResourceManager("Belsalix.MesTraductions", Assembly.GetExecutingAssembly());
            controleurAlsazo.activeTool = AlsazoControleur.Tools.None;
            controleurAlsazo.majAffichageClicOption();
        }

        public PageMaille(AlsazoControleur controleur)
        {
            InitializeComponent();
            controleurAlsazo = controleur;
            // maRM is created before remplirListComboBox, which reads it to build the height-mode
            // labels.
            maRM = new ResourceManager("Belsalix.MesTraductions", Assembly.GetExecutingAssembly());
            remplirListComboBox(); 


            controleurAlsazo.activeTool = AlsazoControleur.Tools.None;
            // The shown height follows the mode: a HauteurPlancher of 3.7 is shown as 3.7 in
            // detailed mode and as 3.5 when isSImplifie is true.
            if(!controleurAlsazo.structureMulti.isSImplifie)
            {
                valeurAffichageHauteur = controleurAlsazo.structureMulti.HauteurPlancher;
            }
            else
            {
                valeurAffichageHauteur = getHauteurSimplifie(controleurAlsazo.structureMulti.HauteurPlancher); 
            }

            tb_HauteurPlancher.Text = valeurAffichageHauteur.ToString();
            // The two derived heights are the shown height plus 1 and plus 2, e.g. 3.5 gives 4.5
            // and 5.5.
            tb_hauteurGC.Text = (valeurAffichageHauteur + 1).ToString();
            tb_hauteurTravail.Text = (valeurAffichageHauteur + 2).ToString();
            controleurAlsazo.majAffichageClicOption();
        }

        public void remplirListComboBox()
        {
            // Kept as a variable so the same pair can later be assigned as SelectedItem of
            // cb_longueurMaille; KeyValuePair compares by value, so it matches the dictionary
            // entry keyed 250.
            KeyValuePair<int, string> maille20 = new KeyValuePair<int, string> (250, "2, 5 m"); 

            dictLongueurMaille.Add(70, "0, 7 m"); 
            dictLongueurMaille.Add(100, "1 m");
            dictLongueurMaille.Add(150, "1,5 m");
            dictLongueurMaille.Add(200, "2 m");
            dictLongueurMaille.Add(maille20.Key, maille20.Value);
            dictLongueurMaille.Add(300, "3 m");
            
            
            //On prend en compte la largeur de la maille de la rangee 2 car c'est la premiere rangee qui correspond a la premiere maille. 
            int valeurLargeurMaille = (int) Math.Round(controleurAlsazo.structureMulti.structure.rows[1].largeur * 100, 1); 

            // With no matching key, FirstOrDefault yields the pair (0, null), which matches no
            // entry of the dictionary.
            KeyValuePair<int, string> curentValue = dictLongueurMaille.FirstOrDefault(x => x.Key == valeurLargeurMaille);


            listeTypeHauteur.Add(new KeyValuePair<string, string>("plancher", maRM.GetString("detaille")));
            listeTypeHauteur.Add(new KeyValuePair<string, string>("echafaudage", maRM.GetString("approximatif")));

            // The stored isSImplifie flag decides which height mode is preselected in
            // cbb_typeHauteur.
            string typeHauteurAffichage = "plancher";
            if(controleurAlsazo.structureMulti.isSImplifie)
            {
                typeHauteurAffichage = "echafaudage"; 
            }
            

            cb_longueurMaille.ItemsSource = dictLongueurMaille;
            cb_longueurMaille.DisplayMemberPath = "Value";
            cb_longueurMaille.SelectedValuePath = "Key";
            cb_longueurMaille.SelectedItem = maille20;

            //cb_largeurMaille
            cbb_largeurMaille.ItemsSource = dictLongueurMaille;
            cbb_largeurMaille.DisplayMemberPath = "Value";
            cbb_largeurMaille.SelectedValuePath = "Key";
            // Detached so that showing the current width does not call changerLargeurMaille
            // through the handler.
            cbb_largeurMaille.SelectionChanged -= tb_largeurMaille_SelectionChanged;
            cbb_largeurMaille.SelectedItem = curentValue;  
            cbb_largeurMaille.SelectionChanged += tb_largeurMaille_SelectionChanged;

            cbb_typeHauteur.ItemsSource = listeTypeHauteur;
            cbb_typeHauteur.DisplayMemberPath = "Value";
            cbb_typeHauteur.SelectedValuePath = "Key";
            // Same detach and reattach, so preselecting the mode does not flip isSImplifie or
            // rewrite the height boxes.
            cbb_typeHauteur.SelectionChanged -= cbb_typeHauteur_SelectionChanged;
            cbb_typeHauteur.SelectedValue = typeHauteurAffichage; 
            cbb_typeHauteur.SelectionChanged += cbb_typeHauteur_SelectionChanged;
        }

        //Controle la saisie dans les textBox 
        private void NumberValidationTextBox(object sender, System.Windows.Input.TextCompositionEventArgs e)
        {
            // Typed text is refused (e.Handled = true) if it contains anything but digits, ',' or
            // '.'. A separator is also refused when the box already holds one, e.g. typing ","
            // into "3.5".
            System.Text.RegularExpressions.Regex regex = new System.Text.RegularExpressions.Regex("[^0-9,.]+");
            TextBox currentTextBox = sender as TextBox;
            bool hasDot = (e.Text == "." || e.Text == ",") && (currentTextBox.Text.Contains(",") || currentTextBox.Text.Contains("."));
            e.Handled = regex.IsMatch(e.Text) || hasDot;
        }

        //Modifie la hauteur du plancher et donc des tours auxiliaire
        private void HauteurStructure_Click(object sender, RoutedEventArgs e)
        {
            if (tb_HauteurPlancher.Text != "")
            {
                // ',' is replaced by '.' and the value is parsed with the invariant culture, so
                // either separator is read as the decimal separator.
                tb_HauteurPlancher.Text = tb_HauteurPlancher.Text.Replace(",", ".");
                float newHauteur;
                if (!Single.TryParse(tb_HauteurPlancher.Text, NumberStyles.Float, CultureInfo.InvariantCulture, out newHauteur))
                {
                    return;
                }

                // Reaching 24 only shows a warning and sets the controller's "Hauteur" warning
                // flag; whether the value is applied is decided below.
                if(newHauteur >= 24) 
                {
                    MessageBox.Show(maRM.GetString("ErreurHauteurNorme"), maRM.GetString("Avertissement"), MessageBoxButton.OK, MessageBoxImage.Warning);
                    controleurAlsazo.setWarningText(true, "Hauteur"); 
                }
                else
                {
                    controleurAlsazo.setWarningText(false, "Hauteur"); 
                }



                // Accepted values run from 0.7 to 50 inclusive, and a pedestrian passage needs at
                // least 4. For example, 3 on a passage goes to the else branch with the error
                // message.
                if (newHauteur >= 0.7 && newHauteur <= 50 && !(controleurAlsazo.structureMulti.structure.isPassagePieton && newHauteur < 4))
                {
 
                    // In the client version an in-range height of 24 or more is refused:
                    // reglerHauteurStructure is not called, and the box ends up showing the
                    // structure's current height in the active mode.
                    if (controleurAlsazo.isVersionClient == true && newHauteur >= 24)
                    {
                        MessageBox.Show(maRM.GetString("ErreurHauteurAlsazoClient"), "", MessageBoxButton.OK);

                        tb_HauteurPlancher.Text = "50"; 
                        if(!controleurAlsazo.structureMulti.isSImplifie)
                        {
                            newHauteur = controleurAlsazo.structureMulti.HauteurPlancher;
                        }
                        else
                        {
                            newHauteur = getHauteurSimplifie(controleurAlsazo.structureMulti.HauteurPlancher);
                        }
                       
                        tb_HauteurPlancher.Text = newHauteur.ToString(); 

                        
                    }
                    else
                    {
                        // Only this branch changes the structure; every other path leaves
                        // HauteurPlancher as it was.
                        controleurAlsazo.reglerHauteurStructure(newHauteur);
                    }
                }
                else
                {
                    MessageBox.Show(maRM.GetString("ErreurHauteurAlsazo"), "", MessageBoxButton.OK);
                    // The bound written here is replaced a few lines down by the structure's
                    // current height, shown in the active mode.
                    if (newHauteur < 0.7)
                    {
                        tb_HauteurPlancher.Text = "0.7";
                    }
                    else
                    {
                        tb_HauteurPlancher.Text = "50";
                    }
                    if (!controleurAlsazo.structureMulti.isSImplifie)
                    {
                        newHauteur = controleurAlsazo.structureMulti.HauteurPlancher;
                    }
                    else
                    {
                        newHauteur = getHauteurSimplifie(controleurAlsazo.structureMulti.HauteurPlancher);
                    }

                    tb_HauteurPlancher.Text = newHauteur.ToString();
                }
                // The canvas is redrawn on every path. After a refusal, newHauteur holds the
                // current stored height, so the derived heights match it; on this path they carry
                // an "m" suffix.
                controleurAlsazo.refreshCanva();
                tb_hauteurGC.Text = (newHauteur + 1).ToString()+"m"; 
                tb_hauteurTravail.Text = (newHauteur + 2).ToString()+"m";
            }

        }

        //Redessine la structure avec les nouveaux parametres
        private void GenerateStructure_Click(object sender, RoutedEventArgs e)
        {
            // Nothing is rebuilt unless the user answers Yes; a length that cannot be parsed also
            // leaves the structure unchanged.
            MessageBoxResult messageBoxResult = MessageBox.Show(maRM.GetString("ValiderChoixChangementLongueurAlsazo"), "", MessageBoxButton.YesNo);
            if (messageBoxResult == MessageBoxResult.Yes)
            {
                KeyValuePair<int, string> dictMaille = (KeyValuePair<int, string>)cb_longueurMaille.SelectedItem;
                int maille = dictMaille.Key;
                tb_longueurStructure.Text = tb_longueurStructure.Text.Replace(",", ".");

                float longeur;
                if (!Single.TryParse(tb_longueurStructure.Text, NumberStyles.Float, CultureInfo.InvariantCulture, out longeur))
                {
                    return;
                }
                // maille is the selected centimetre key (e.g. 250) and longeur is the length
                // parsed from tb_longueurStructure with the invariant culture.
                controleurAlsazo.refaireStructure(maille, longeur);
                controleurAlsazo.refreshCanva();
            }
        }

        private void tb_largeurMaille_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            KeyValuePair<int, string> maille = (KeyValuePair<int, string>)cbb_largeurMaille.SelectedItem;
            int mailleValue = maille.Key;
            // The centimetre key is passed in metres, e.g. 150 becomes 1.5. When
            // changerLargeurMaille returns false, the combo is set back to 70 with the handler
            // detached, so the revert does not call back into this method.
            if (!controleurAlsazo.changerLargeurMaille(mailleValue / 100f))
            {
                MessageBox.Show(maRM.GetString("ErreurLargueurMaillePassagePieton"));
                cbb_largeurMaille.SelectionChanged -= tb_largeurMaille_SelectionChanged;
                cbb_largeurMaille.SelectedValue = 70; 
                cbb_largeurMaille.SelectionChanged += tb_largeurMaille_SelectionChanged;
            }

        }

        private void cbb_typeHauteur_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {

            // SelectedValue is the Key, "plancher" or "echafaudage". Switching only sets
            // isSImplifie and redisplays the stored height; HauteurPlancher itself is not changed.
            if(cbb_typeHauteur.SelectedValue.ToString() == "plancher")
            {
                controleurAlsazo.structureMulti.isSImplifie = false;
                valeurAffichageHauteur = controleurAlsazo.structureMulti.HauteurPlancher;
            } else if (cbb_typeHauteur.SelectedValue.ToString() == "echafaudage")
            {
                controleurAlsazo.structureMulti.isSImplifie = true;
                valeurAffichageHauteur = getHauteurSimplifie(controleurAlsazo.structureMulti.HauteurPlancher);
            }



            tb_HauteurPlancher.Text = valeurAffichageHauteur.ToString();
            tb_hauteurGC.Text = (valeurAffichageHauteur + 1).ToString();
            tb_hauteurTravail.Text = (valeurAffichageHauteur + 2).ToString();
        }

        /// <summary>
        /// Counts whole 0.5 steps by repeated subtraction, which rounds the height down to a
        /// multiple of 0.5: 3.7 gives 3.5, 0.4 gives 0, and a negative input gives 0.
        /// </summary>
        private float getHauteurSimplifie(float hauteurPlancher)
        {
            float hauteurAffichee = 0;  
            while (hauteurPlancher >= 0.5)
            {
                hauteurAffichee += 0.5f;
                hauteurPlancher -= 0.5f;
            }
               
            return hauteurAffichee;
        }

        public void refreshFenetre()
        {
            // Puts cbb_largeurMaille back in step with rows[1] using the same centimetre
            // conversion as remplirListComboBox, with the handler detached so changerLargeurMaille
            // is not called.
            int valeurLargeurMaille = (int)Math.Round(controleurAlsazo.structureMulti.structure.rows[1].largeur * 100, 1);

            cbb_largeurMaille.SelectionChanged -= tb_largeurMaille_SelectionChanged;
            cbb_largeurMaille.SelectedValue = valeurLargeurMaille;
            cbb_largeurMaille.SelectionChanged += tb_largeurMaille_SelectionChanged;
        }

        #region Eventsbutton 
        private void TextBox_ValidateHauteur(object sender, System.Windows.Input.KeyEventArgs e)
        {
            // Return applies the height like the button, and setting Handled stops any further
            // handling of that key.
            if (e.Key == Key.Return)
            {
                HauteurStructure_Click(sender, e);
                e.Handled = true;
            }
        }

        /// <summary>
        /// Return in the length box goes through the same confirmation dialog as the generate
        /// button.
        /// </summary>
        private void TextBox_ValidateLongueur(object sender, System.Windows.Input.KeyEventArgs e)
        {
            if (e.Key == Key.Return)
            {
                GenerateStructure_Click(sender, e);
                e.Handled = true;
            }
        }
        #endregion
    }
}
