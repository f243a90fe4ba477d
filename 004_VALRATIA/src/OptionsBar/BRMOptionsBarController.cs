using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System;
using System.Linq;
using System.Threading.Tasks;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using VALRATIA.ShareParameter;
using System.Windows.Input;
using Grid = System.Windows.Controls.Grid;
using ComboBox = System.Windows.Controls.ComboBox;
using OperationCanceledException = Autodesk.Revit.Exceptions.OperationCanceledException;


namespace VALRATIA.OptionsBar
{
    public static class BRMOptionsBarController
    {
        private static ContentPresenter _panelPresenter;
        private static ContentPresenter _temporaryPanel; // Panneau temporaire
        private static List<Element> _firstSelection;
        private static List<Element> _secondSelection;
        private static Action<List<Element>, List<Element>, string> _onValidation;

        // Déclaration de la variable en dehors de la méthode
        private static bool? _hasAtLeastOneParallel  = null;
        static BelsalixSelectionFilter filter = new BelsalixSelectionFilter(); 

        /// <summary>
        /// Only point-based instances are tested; anything else counts as not parallel. Example: a
        /// rotation of 183° against an SCU angle of 2° gives a difference of 181°, which is 1° from
        /// 180°, so it counts as parallel.
        /// </summary>
        private static bool IsParallelToSCU(FamilyInstance instance, Bibliotheque.SCU scu)
        {
            if (instance?.Location is LocationPoint locationPoint)
            {

                double rotationDegrees = locationPoint.Rotation * 180.0 / Math.PI; // Convertir en degrés
                double angleSCU = scu.getAngleRotationSCU(); // Angle de la SCU

                // Calculer la différence d'angle en degrés entre la SCU et les FamilyInstance
                double angleDifference = Math.Abs(rotationDegrees - angleSCU) % 360; // Accounting for wrap-around
                // Folds the difference into the range 0–180. For example, 350° becomes 10°.
                if (angleDifference > 180) angleDifference = 360 - angleDifference; // Ensure the smallest angle difference

                // Vérifier si l'angle est parallèle (0° ou 180°) tolerance marge erreur de 5°
                return angleDifference < 5 || Math.Abs(angleDifference - 180) < 5;
            }
            return false;
        }

        /// <summary>
        /// Affiche la barre d'options et démarre le processus de sélection.
        /// </summary>
        public static void ShowOptionsBar(UIApplication uiApp, Action<List<Element>, List<Element>, string> onValidation)
        {
            // The callback is replaced on every call, so only the most recent caller is notified
            // on validation.
            _onValidation = onValidation; // Stocker la méthode à exécuter

            // The presenter is created and attached only when it is null. HideOptionsBar sets it
            // to null, so each show after a hide adds a new presenter in a new grid row.
            if (_panelPresenter == null)
            {
                _panelPresenter = CreateOptionsBar();
                AttachOptionsBarToUI(uiApp);
            }

            UpdateOptionsBarText("Veuillez sélectionner la maille à modifier.");
            PerformFirstSelection(uiApp);
        }

        /// <summary>
        /// Crée la barre d'options.
        /// </summary>
        private static ContentPresenter CreateOptionsBar()
        {
            return new ContentPresenter 
            {
                Visibility = Visibility.Visible
            };
        }

        /// <summary>
        /// Attache la barre d'options à l'interface utilisateur.
        /// </summary>
        private static void AttachOptionsBarToUI(UIApplication uiApp)
        {
            var grid = Utils.VisualUtils.FindVisualParent<Grid>(Autodesk.Windows.ComponentManager.Ribbon);

            // An empty grid gets one row first, so the bar always goes in at an index of at least
            // 1 rather than replacing row 0.
            if (grid.RowDefinitions.Count == 0)
                grid.RowDefinitions.Add(new RowDefinition { Height = GridLength.Auto });

            // The index is read before the row is added, so it points to the new last row.
            int rowIndex = grid.RowDefinitions.Count;
            grid.RowDefinitions.Add(new RowDefinition { Height = GridLength.Auto });

            Grid.SetRow(_panelPresenter, rowIndex);
            grid.Children.Add(_panelPresenter);
        }

        /// <summary>
        /// Met à jour la barre d'options avec un message.
        /// </summary>
        private static void UpdateOptionsBarText(string message)
        {

            var panel = new StackPanel { Orientation = Orientation.Horizontal,Height= 26 };
            var textBlock = new TextBlock
            {
                Text = message,
                Margin = new Thickness(10, 0, 0, 0),
                VerticalAlignment = VerticalAlignment.Center
            };

            panel.Children.Add(textBlock);
            // The whole content is replaced rather than edited, so any earlier ComboBox or buttons
            // are discarded.
            _panelPresenter.Content = panel;
        }

        /// <summary>
        /// Effectue la première sélection.
        /// </summary>
        private static async void PerformFirstSelection(UIApplication uiApp)
        {
            try
            {                
                // PickElementsByRectangle throws OperationCanceledException on Escape, which is
                // handled below by closing the bar.
                _firstSelection = uiApp.ActiveUIDocument.Selection.PickElementsByRectangle(filter, "Sélectionnez les éléments de la maille.").ToList();

                if (_firstSelection == null || !_firstSelection.Any())
                {
                    MessageBox.Show("Aucune sélection effectuée. Veuillez réessayer.", "Erreur");
                    HideOptionsBar();
                    return;
                }

                UpdateOptionsBarText("Veuillez sélectionner la partie à déplacer.");
                await PerformSecondSelection(uiApp);
            }
            catch (OperationCanceledException)
            {
                // Si l'utilisateur annule la sélection, simplement fermer la barre d'options
                HideOptionsBar();
            }
            catch (Exception ex)
            {
                MessageBox.Show("Une erreur s'est produite : " + ex.Message, "Erreur");
                HideOptionsBar();
            }
        }



        /// <summary>
        /// Effectue la deuxième sélection.
        /// </summary>
        private static async Task PerformSecondSelection(UIApplication uiApp)
        {
            try
            {
                _secondSelection = uiApp.ActiveUIDocument.Selection.PickElementsByRectangle(filter, "Sélectionnez les éléments de la partie.").ToList();

                if (_secondSelection == null || !_secondSelection.Any())
                {
                    MessageBox.Show("Aucune sélection effectuée. Veuillez réessayer.", "Erreur");
                    HideOptionsBar();
                    return;
                }

                // SequenceEqual compares order and element references. The same elements picked in
                // a different order do not count as identical.
                if (_firstSelection.SequenceEqual(_secondSelection))
                {
                    MessageBox.Show("La deuxième sélection est identique à la première. Veuillez sélectionner d'autres éléments.", "Erreur");
                    HideOptionsBar();
                    return;
                }


                // Afficher la ComboBox
                UpdateOptionsBarWithComboBox();
            }
            catch (OperationCanceledException)
            {
                // Si l'utilisateur annule la sélection, simplement fermer la barre d'options
                HideOptionsBar();
            }
            catch (Exception ex)
            {
                MessageBox.Show("Une erreur s'est produite : " + ex.Message, "Erreur");
                HideOptionsBar();
            }
        }

        /// <summary>
        /// Met à jour la barre d'options avec une ComboBox et un bouton de validation.
        /// </summary>
        private static void UpdateOptionsBarWithComboBox()
        {
            // Conteneur principal pour la barre d'options
            var panel = new StackPanel { Orientation = Orientation.Horizontal, Height = 26 };

            // Ajouter un gestionnaire d'événements KeyDown au panel
            panel.KeyDown += (sender, e) =>
            {
                if (e.Key == Key.Enter)
                {
                    //Reinit
                    _onValidation = null;
                    _firstSelection = null;
                    _secondSelection = null;

                    HideOptionsBar();
                    e.Handled = true; // Marque l'événement comme traité pour éviter une propagation
                }
            };

            // Liste déroulante ComboBox
            ComboBox comboBox = new ComboBox
            {
                Width = 150, // Ajuster la largeur selon vos besoins
                Margin = new Thickness(10, 0, 0, 0),
                VerticalAlignment = VerticalAlignment.Center
            };

            // Exemple d'éléments dans la ComboBox basé dynanimiquement par rotation des gouvernaux
            var scu = Application.thisApp.gestionSCU.scu;
            // True if any bearing piece, identified by name prefix or suffix, is rotated within 5°
            // of the SCU axis or its reverse. This selects the parallel branch of the length lists
            // below.
            _hasAtLeastOneParallel = _firstSelection
                .OfType<FamilyInstance>()
                .Where(fi => (fi.Name.StartsWith("panta") || fi.Name.StartsWith("pantb") || (fi.Name.StartsWith("pl") && (fi.Name.EndsWith("t") || fi.Name.EndsWith("a")))))
                .Any(fi => IsParallelToSCU(fi, scu));
            string[] itemsStandardScaff = { "0.70 m", "1 m", "1.50 m", "2 m", "2.50 m", "3 m" };
            string[] items151 = { "1 m", "1.50 m", "2 m", "2.50 m", "3 m" };
            string[] itemsreinforceScaff = { "1.50 m", "2 m", "2.50 m", "3 m" };

            //Detection des types selectionné
            bool bHasAPoutreExt = _firstSelection.Any(e => e.Name.StartsWith("panta") || (e.Name.StartsWith("pl") && (e.Name.EndsWith("t") || e.Name.EndsWith("a"))));//Opti material actualiser pour manutention
            bool bHasAPoutreInt = _firstSelection.Any(e => e.Name.StartsWith("pl") && e.Name.EndsWith("a"));
            bool bHasAPoutreExt170 = _firstSelection.Any(e => e.Name.StartsWith("pantb"));
            // && binds tighter than ||, so this reads as (panta…e) or (pl…t/a).
            bool bHasA151 = _firstSelection.Any(e => e.Name.StartsWith("panta") && e.Name.EndsWith("e") ||
                                                                                (e.Name.StartsWith("pl") && (e.Name.EndsWith("t") || e.Name.EndsWith("a"))));
            bool bHasA30cm = _firstSelection.Any(e => e.Name.StartsWith("lcrer"));
            // "lcrer" also starts with "lcr", so it is excluded here to keep the 30 cm and 40 cm
            // cases apart.
            bool bHasA40cm = _firstSelection.Any(e => e.Name.StartsWith("lcr") && !e.Name.StartsWith("lcrer"));

            comboBox.Items.Clear();
            // Branch order matters. Names ending in "a" also count as external beams, so the
            // reinforced list must be tested first. The 0.70 m option only appears when there is
            // no external beam at all.
            if (_hasAtLeastOneParallel == true)//cas normal (=on va remplacé un élément standard/bois normal
            {
                if (bHasAPoutreExt170 || bHasAPoutreInt || bHasA30cm)//Si rehausse on a besoin d'une console pas possible<1.5m
                {
                    foreach (var item in itemsreinforceScaff)
                    {
                        comboBox.Items.Add(item);
                    }
                }
                else if (bHasA40cm)//=On pose un 151+ gouvernal normal
                {
                    foreach (var item in items151)
                    {
                        comboBox.Items.Add(item);
                    }
                }
                else if (!bHasAPoutreExt || bHasA151)//si pas des gouvernaux ou notre element est un 151+gouvernaux on peut poser un garde corps sur le 50cm
                {
                    if (!bHasAPoutreExt)//un gouvernaux n existe pas on decalle de 15 donc 70cm
                    {
                        comboBox.Items.Add("0.70 m");
                    }
                    foreach (var item in items151)
                    {
                        comboBox.Items.Add(item);
                    }
                }
                else//Sinon faut prendre en compte le gouvernaux
                {
                    foreach (var item in itemsreinforceScaff)
                    {
                        comboBox.Items.Add(item);
                    }
                }
            }
            else //si maille est differente de la sélection de base
            {
                if (bHasA30cm)
                {

                    foreach (var item in itemsreinforceScaff)
                    {
                        comboBox.Items.Add(item);
                    }
                }
                else if (bHasA40cm)
                {
                    foreach (var item in items151)
                    {
                        comboBox.Items.Add(item);
                    }
                }
                else
                {
                    foreach (var item in itemsStandardScaff)
                    {
                        comboBox.Items.Add(item);
                    }
                }
            }



            // Every branch adds at least four items, so index 0 always exists and SelectedItem in
            // the Valider handler is never null.
            comboBox.SelectedIndex = 0; // Sélection par défaut

            // Ajouter les éléments au panel
            panel.Children.Add(new TextBlock
            {
                Text = "Choisissez une longueur :",
                Margin = new Thickness(10, 0, 0, 0),
                VerticalAlignment = VerticalAlignment.Center
            });

            panel.Children.Add(comboBox);

            // Boutons pour valider ou annuler
            Button btnValider = new Button
            {
                Content = "Valider",
                Width = 80,
                Margin = new Thickness(10, 0, 0, 0),
                VerticalAlignment = VerticalAlignment.Center
            };
            btnValider.Click += (s, e) =>
            {
                // Only the number text, such as "2.50", is passed to the callback, without the
                // unit.
                string selectedValue = comboBox.SelectedItem.ToString().Replace(" m", "");
                // The callback receives both selections before the bar is hidden. Clearing the
                // state here is left to the Annuler and Enter paths.
                _onValidation?.Invoke(_firstSelection, _secondSelection, selectedValue);
                HideOptionsBar();
            };

            Button btnAnnuler = new Button
            {
                Content = "Annuler",
                Width = 80,
                Margin = new Thickness(10, 0, 0, 0),
                VerticalAlignment = VerticalAlignment.Center
            };
            btnAnnuler.Click += (s, e) =>
            {
                // Réinitialiser la barre d'options ou l'état actuel
                _onValidation = null;
                _firstSelection = null;
                _secondSelection = null;

                HideOptionsBar();
            };

            panel.Children.Add(btnValider);
            panel.Children.Add(btnAnnuler);

            _panelPresenter.Content = panel;
        }

        /// <summary>
        /// Méthode pour cacher la barre d'options après validation
        /// </summary>
        public static void HideOptionsBar()
        {
            if (_panelPresenter == null)
                return; // Si la barre d'options n'est pas initialisée, on quitte immédiatement

            _panelPresenter.Visibility = Visibility.Collapsed; // Cacher la barre d'options
            // The presenter is only collapsed, not removed from the grid. The reference is then
            // dropped.
            _panelPresenter = null;
        }

        /// <summary>
        /// Affiche une barre d'options temporaire avec un message donné.
        /// </summary>
        /// <param name="message">Message à afficher dans la barre d'options.</param>
        public static void ShowTemporaryOptionsBar(UIApplication uiApp, string message)
        {
            // The temporary bar is independent of the main bar. Once attached, later calls only
            // change its text until HideTemporaryOptionsBar resets it.
            if (_temporaryPanel == null)
            {
                // Crée le panneau temporaire avec le message initial
                _temporaryPanel = CreateTemporaryOptionsBar(message);
                AttachTemporaryOptionsBarToUI(uiApp);
            }
            else
            {
                // Met à jour le message dans le panneau existant
                UpdateTemporaryOptionsBarText(message);
            }
        }


        /// <summary>
        /// Méthode pour cacher la barre d'options temporaire
        /// </summary>
        public static void HideTemporaryOptionsBar()
        {
            if (_temporaryPanel == null)
                return; // Si la barre d'options n'est pas initialisée, on quitte immédiatement

            _temporaryPanel.Visibility = Visibility.Collapsed; // Cacher la barre d'options
            _temporaryPanel = null;
        }



        /// <summary>
        /// Crée la barre d'options temporaire avec un message personnalisé.
        /// </summary>
        private static ContentPresenter CreateTemporaryOptionsBar(string message)
        {
            var panel = new StackPanel { Orientation = Orientation.Horizontal,Height= 26 };
            var textBlock = new TextBlock
            {
                Text = message,
                Margin = new Thickness(10, 0, 0, 0),
                VerticalAlignment = VerticalAlignment.Center
            };

            panel.Children.Add(textBlock);

            return new ContentPresenter
            {
                Content = panel,
                Visibility = Visibility.Visible
            };
        }

        /// <summary>
        /// Attache la barre d'options temporaire à l'interface utilisateur.
        /// </summary>
        private static void AttachTemporaryOptionsBarToUI(UIApplication uiApp)
        {
            var grid = Utils.VisualUtils.FindVisualParent<Grid>(Autodesk.Windows.ComponentManager.Ribbon);

            if (grid.RowDefinitions.Count == 0)
                grid.RowDefinitions.Add(new RowDefinition { Height = GridLength.Auto });

            int rowIndex = grid.RowDefinitions.Count;
            grid.RowDefinitions.Add(new RowDefinition { Height = GridLength.Auto });

            Grid.SetRow(_temporaryPanel, rowIndex);
            grid.Children.Add(_temporaryPanel);
        }

        /// <summary>
        /// Met à jour le texte de la barre d'options temporaire.
        /// </summary>
        private static void UpdateTemporaryOptionsBarText(string message)
        {
            // This depends on the layout built in CreateTemporaryOptionsBar, where the first child
            // is the message TextBlock. Any other layout leaves the text unchanged.
            if (_temporaryPanel?.Content is StackPanel panel && panel.Children[0] is TextBlock textBlock)
            {
                textBlock.Text = message;
            }
        }
    }
}
