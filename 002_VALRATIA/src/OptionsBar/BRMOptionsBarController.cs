using Autodesk.Revit.UI;
using Autodesk.Windows;
using VALRATIA.Bibliotheque;
using VALRATIA.Utils;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using Element = Autodesk.Revit.DB.Element;
using FamilyInstance = Autodesk.Revit.DB.FamilyInstance;
using LocationPoint = Autodesk.Revit.DB.LocationPoint;
using ComboBox = System.Windows.Controls.ComboBox;


namespace VALRATIA.OptionsBar
{
    /// <summary>
    /// Contrôleur de la barre d'options dans l'interface Revit.
    /// Permet de gérer les sélections utilisateur et l'affichage dynamique des contrôles.
    /// </summary>
    public static class BRMOptionsBarController
    {
        private static ContentPresenter _temporaryPanel; // Panel temporaire pour messages non modifiables
        private static ContentPresenter _panelPresenter; // Panel principal de la barre d'options
        private static List<Element> _firstSelection; // Première sélection d'éléments Revit
        private static List<Element> _secondSelection; // Deuxième sélection d'éléments Revit
        private static Action<List<Element>, List<Element>, string> _onValidation; // Callback de validation
        private static bool? _hasAtLeastOneParallel = null;
        private static NoemiSelectionFilter filter = new NoemiSelectionFilter();

        /// <summary>
        /// Détermine si un FamilyInstance est parallèle (même sens ou sens opposé) à la rotation du SCU.
        /// </summary>
        /// <param name="instance">L'élément à tester.</param>
        /// <param name="scu">Le système de coordonnées unifié.</param>
        /// <returns>True si l'élément est aligné avec la rotation du SCU.</returns>
        private static bool IsParallelToSCU(FamilyInstance instance, SCU scu)
        {
            if (instance?.Location is LocationPoint locationPoint)
            {
                // LocationPoint.Rotation is in radians, while getAngleRotationSCU is compared here
                // in degrees.
                double instanceAngle = locationPoint.Rotation * (180.0 / Math.PI); // Angle de rotation de l'instance en degrés
                double scuAngle = scu.getAngleRotationSCU(); // Angle du SCU en degrés

                // Normalisation de l'angle de l'instance par rapport à la rotation du SCU
                double angleDifference = Math.Abs(instanceAngle - scuAngle) % 360;

                // Ajustement pour les angles supérieurs à 180°
                if (angleDifference > 180)
                {
                    angleDifference = 360 - angleDifference;
                }

                // Vérifie si l'angle est parallèle ou opposé (tolérance ±5°)
                return angleDifference < 5 || Math.Abs(angleDifference - 180) < 5;
            }
            return false; // Retourne faux si l'élément n'a pas de point de localisation
        }


        /// <summary>
        /// Affiche la barre d'options et initie la sélection utilisateur.
        /// </summary>
        /// <param name="uiApp">Instance de l'application Revit UI.</param>
        /// <param name="onValidation">Callback exécuté lors de la validation.</param>
        public static void ShowOptionsBar(UIApplication uiApp, Action<List<Element>, List<Element>, string> onValidation)
        {
            _onValidation = onValidation; // Stocke le callback pour exécution ultérieure

            // Initialise le panel s'il n'existe pas encore
            if (_panelPresenter == null)
            {
                _panelPresenter = CreateOptionsBar();
                AttachOptionsBarToUI(uiApp);
            }

            UpdateOptionsBarText("Veuillez sélectionner la maille à modifier."); // Met à jour le texte de la barre d'options
            PerformFirstSelection(uiApp); // Démarre la première sélection utilisateur
        }

        /// <summary>
        /// Crée le panel principal de la barre d'options.
        /// </summary>
        /// <returns>Le panel créé.</returns>
        private static ContentPresenter CreateOptionsBar()
        {
            return new ContentPresenter
            {
                Visibility = Visibility.Visible // Rend la barre d'options visible
            };
        }

        /// <summary>
        /// Attache la barre d'options créée à l'interface utilisateur Revit.
        /// </summary>
        /// <param name="uiApp">Instance de l'application Revit UI.</param>
        private static void AttachOptionsBarToUI(UIApplication uiApp)
        {
            // Récupère la grille principale de l'interface utilisateur Revit
            Grid ribbonGrid = VisualUtils.FindVisualParent<Grid>(ComponentManager.Ribbon, null);

            // Ajoute une nouvelle ligne si nécessaire pour accueillir la barre d'options
            if (ribbonGrid.RowDefinitions.Count == 0)
            {
                ribbonGrid.RowDefinitions.Add(new RowDefinition { Height = GridLength.Auto });
            }

            // The index is read before the new row is added, so it points to that new row.
            int newRowIndex = ribbonGrid.RowDefinitions.Count; // Index de la nouvelle ligne
            ribbonGrid.RowDefinitions.Add(new RowDefinition { Height = GridLength.Auto });
            Grid.SetRow(_panelPresenter, newRowIndex); // Place la barre d'options dans la nouvelle ligne
            ribbonGrid.Children.Add(_panelPresenter); // Ajoute la barre d'options dans l'interface
        }

        /// <summary>
        /// Met à jour le texte de la barre d'options.
        /// </summary>
        /// <param name="message">Texte à afficher.</param>
        private static void UpdateOptionsBarText(string message)
        {
            // Conteneur principal horizontal pour la barre d'options
            var stackPanel = new StackPanel
            {
                Orientation = Orientation.Horizontal,
                Height = 26
            };

            // Texte descriptif
            var descriptionText = new TextBlock
            {
                Text = message,
                Margin = new Thickness(10, 0, 0, 0),
                VerticalAlignment = VerticalAlignment.Center
            };

            stackPanel.Children.Add(descriptionText);
            // The whole content is replaced on each call rather than just the text, because the
            // same presenter later holds the combo box.
            _panelPresenter.Content = stackPanel;
        }

        /// <summary>
        /// Effectue la première sélection utilisateur et configure l'affichage pour la seconde.
        /// </summary>
        /// <param name="uiApp">Instance de l'application Revit UI.</param>
        private static async void PerformFirstSelection(UIApplication uiApp)
        {
            try
            {
                // Première sélection des éléments
                _firstSelection = uiApp.ActiveUIDocument.Selection
                    .PickElementsByRectangle(filter, "Sélectionnez les éléments de la maille.")
                    .ToList();

                if (_firstSelection == null || !_firstSelection.Any())
                {
                    MessageBox.Show("Aucune sélection effectuée. Veuillez réessayer.", "Erreur");
                    HideOptionsBar();
                    return;
                }
                
                UpdateOptionsBarText("Veuillez sélectionner la partie à déplacer."); // Instruction pour la seconde sélection
                // The awaited task has no asynchronous step, so the second pick runs right away on
                // the same thread.
                await PerformSecondSelection(uiApp);
            }
            catch (Autodesk.Revit.Exceptions.OperationCanceledException)
            {
                HideOptionsBar(); // Masque la barre d'options en cas d'annulation
            }
            catch (Exception ex)
            {
                MessageBox.Show("Une erreur s'est produite : " + ex.Message, "Erreur"); // Affiche un message d'erreur
                HideOptionsBar();
            }
        }

        /// <summary>
        /// Effectue la seconde sélection utilisateur et initialise les options.
        /// </summary>
        /// <param name="uiApp">Instance de l'application Revit UI.</param>
        private static async Task PerformSecondSelection(UIApplication uiApp)
        {
            try
            {
                // Seconde sélection des éléments
                _secondSelection = uiApp.ActiveUIDocument.Selection
                    .PickElementsByRectangle(filter, "Sélectionnez les éléments de la partie.")
                    .ToList();

                if (_secondSelection == null || !_secondSelection.Any())
                {
                    MessageBox.Show("Aucune sélection effectuée. Veuillez réessayer.", "Erreur");
                    HideOptionsBar();
                    return;
                }

                // SequenceEqual compares element references in pick order. The same set picked in
                // another order, or an overlapping pick, is not rejected.
                if (_firstSelection.SequenceEqual(_secondSelection))
                {
                    MessageBox.Show("La deuxième sélection est identique à la première. Veuillez sélectionner d'autres éléments.", "Erreur");
                    HideOptionsBar();
                    return;
                }

                UpdateOptionsBarWithComboBox(); // Affiche les options disponibles
            }
            catch (Autodesk.Revit.Exceptions.OperationCanceledException)
            {
                HideOptionsBar();
            }
            catch (Exception ex)
            {
                MessageBox.Show("Une erreur s'est produite : " + ex.Message, "Erreur");
                HideOptionsBar();
            }
        }

        /// <summary>
        /// Met à jour la barre d'options avec une ComboBox pour sélectionner une longueur.
        /// </summary>
        private static void UpdateOptionsBarWithComboBox()
        {
            var stackPanel = new StackPanel
            {
                Orientation = Orientation.Horizontal,
                Height = 26
            };

            // Gestion de la touche Echap
            stackPanel.KeyDown += (sender, e) =>
            {
                if (e.Key == Key.Escape)
                {
                    _onValidation = null;
                    _firstSelection = null;
                    _secondSelection = null;
                    HideOptionsBar(); // Annule si la touche Echap est détectée
                    e.Handled = true;
                }
            };

            // ComboBox pour sélectionner une longueur
            var comboBox = new ComboBox
            {
                Width = 150,
                Margin = new Thickness(10, 0, 0, 0),
                VerticalAlignment = VerticalAlignment.Center
            };

            SCU scu = Application.thisApp.gestionSCU.scu;
            // The match is case-sensitive. A name such as "PANTA…" never matches, so the family
            // names must be lower case.
            _hasAtLeastOneParallel = _firstSelection
                .OfType<FamilyInstance>()
                .Where(fi => fi.Name.StartsWith("panta") ||
                     fi.Name.StartsWith("pantb") ||
                    (fi.Name.StartsWith("pl") && (
                        fi.Name.EndsWith("t") ||
                        fi.Name.EndsWith("a"))))
                .Any(fi => IsParallelToSCU(fi, scu));

            bool containsPantb =
                    _firstSelection.Any(e => e.Name.StartsWith("pantb"));

            // "pl" names ending in "t" or "a" count in several flags. containsPlA also sends them
            // to the half-width list before the other tests are made.
            bool containsPantaOrPlTA =
                    _firstSelection.Any(e => e.Name.StartsWith("panta") ||
                                           (e.Name.StartsWith("pl") &&
                                           (e.Name.EndsWith("t") || e.Name.EndsWith("a"))));

            bool containsPlA =
                    _firstSelection.Any(e => e.Name.StartsWith("pl") &&
                                           e.Name.EndsWith("a"));

            bool containsPantaEOrPlTA =
                    _firstSelection.Any(e => (e.Name.StartsWith("panta") && e.Name.EndsWith("e")) ||
                                           (e.Name.StartsWith("pl") &&
                                           (e.Name.EndsWith("t") || e.Name.EndsWith("a"))));

            bool containsLcrer =
                    _firstSelection.Any(e => e.Name.StartsWith("lcrer"));

            bool containsLcr =
                    _firstSelection.Any(e => e.Name.StartsWith("lcr") &&
                                           !e.Name.StartsWith("lcrer"));

            string[] voiles = new string[] {
                "0.70 m",
                "1 m",
                "1.50 m",
                "2 m",
                "2.50 m",
                "3 m"
            };

            string[] sans_0_7m = new string[] {
                "1 m",
                "1.50 m",
                "2 m",
                "2.50 m",
                "3 m"
            };

            string[] demi_largeur = new string[] {
                "1.50 m",
                "2 m",
                "2.50 m",
                "3 m"
            };

            // When a parallel element is found, the order of the branches decides the list: half
            // width wins over without-0.70, and 0.70 appears only when no panta or pl t/a element
            // is present.
            comboBox.Items.Clear();
            if (_hasAtLeastOneParallel == true)
            {
                if (containsLcrer || containsPantb || containsPlA)
                {
                    foreach (string largeur in demi_largeur)
                    {
                        comboBox.Items.Add(largeur);
                    }
                }
                else if (containsLcr)
                {
                    foreach (string largeur in sans_0_7m)
                    {
                        comboBox.Items.Add(largeur);
                    }
                }
                else if (!containsPantaOrPlTA || containsPantaEOrPlTA)
                {
                    if (!containsPantaOrPlTA)
                        comboBox.Items.Add("0.70 m");

                    foreach (string largeur in sans_0_7m)
                    {
                        comboBox.Items.Add(largeur);
                    }
                }
                else
                {
                    foreach (string largeur in demi_largeur)
                    {
                        comboBox.Items.Add(largeur);
                    }
                }
            }
            else if (containsLcrer)
            {
                foreach (string largeur in demi_largeur)
                {
                    comboBox.Items.Add(largeur);
                }
            }
            else if (containsLcr)
            {
                foreach (string largeur in sans_0_7m)
                {
                    comboBox.Items.Add(largeur);
                }
            }
            else
            {
                foreach (string largeur in voiles)
                {
                    comboBox.Items.Add(largeur);
                }
            }
            // Every branch adds at least one item, so index 0 always exists and SelectedItem is
            // never null at validation.
            comboBox.SelectedIndex = 0; // Valeur par défaut

            stackPanel.Children.Add(new TextBlock { Text = "Choisissez une longueur :", Margin = new Thickness(10, 0, 0, 0), VerticalAlignment = VerticalAlignment.Center });
            stackPanel.Children.Add(comboBox);

            // Bouton de validation
            var validateButton = new Button
            {
                Content = "Valider",
                Width = 80,
                Margin = new Thickness(10, 0, 0, 0),
                VerticalAlignment = VerticalAlignment.Center
            };
            validateButton.Click += (s, e) =>
            {
                // The callback receives the bare number text, for example "1.50 m" becomes "1.50",
                // in invariant format with a dot.
                string selectedValue = comboBox.SelectedItem.ToString().Replace(" m", "");
                // _onValidation is read when the click happens, so an Escape or cancel before it,
                // which clears the field, stops the callback.
                _onValidation?.Invoke(_firstSelection, _secondSelection, selectedValue); // Exécute le callback avec la longueur sélectionnée
                HideOptionsBar(); // Masque la barre d'options après validation
            };

            // Bouton d'annulation
            var cancelButton = new Button
            {
                Content = "Annuler",
                Width = 80,
                Margin = new Thickness(10, 0, 0, 0),
                VerticalAlignment = VerticalAlignment.Center
            };
            cancelButton.Click += (s, e) =>
            {
                _onValidation = null;
                _firstSelection = null;
                _secondSelection = null;
                HideOptionsBar(); // Annule et masque la barre d'options
            };

            stackPanel.Children.Add(validateButton);
            stackPanel.Children.Add(cancelButton);

            _panelPresenter.Content = stackPanel; // Ajoute le panel à l'interface
        }


        /// <summary>
        /// Masque la barre d'options de l'interface utilisateur.
        /// </summary>
        public static void HideOptionsBar()
        {
            if (_panelPresenter == null) return; // Ne fait rien si la barre n'existe pas
            _panelPresenter.Visibility = Visibility.Collapsed; // Masque la barre
            // The presenter stays in the ribbon grid, only collapsed. Its row and child are never
            // removed.
            _panelPresenter = null; // Réinitialise le panel
        }

        #region TemporaryBar

        /// <summary>
        /// Affiche ou met à jour un message temporaire dans la barre d'options.
        /// </summary>
        /// <param name="uiApp">Instance de l'application Revit UI.</param>
        /// <param name="message">Texte du message à afficher.</param>
        public static void ShowTemporaryOptionsBar(UIApplication uiApp, string message)
        {
            if(_temporaryPanel == null)
            {
                _temporaryPanel = CreateTemporaryOptionsBar(message); // Crée le panel s'il n'existe pas
                AttachTemporaryOptionsBarToUI(uiApp); // Ajoute le panel à l'interface
            }
            else
            {
                // When the panel already exists, only the text is changed, and the grid keeps the
                // same row.
                UpdateTemporaryOptionsBarText(message); // Met à jour le message si le panel existe déjà
            }
        }

        /// <summary>
        /// Masque la barre d'options temporaire.
        /// </summary>
        public static void HideTemporaryOptionsBar()
        {
            if (_temporaryPanel == null) return; // Ne fait rien si le panel n'existe pas
            _temporaryPanel.Visibility = Visibility.Collapsed; // Masque le panel
            _temporaryPanel = null; // Réinitialise le panel
        }

        /// <summary>
        /// Crée le panel temporaire pour les messages.
        /// </summary>
        /// <param name="message">Message à afficher.</param>
        /// <returns>Le ContentPresenter contenant le message.</returns>
        private static ContentPresenter CreateTemporaryOptionsBar(string message)
        {
            var stackPanel = new StackPanel
            {
                Orientation = Orientation.Horizontal,
                Height = 26
            };

            var messageText = new TextBlock
            {
                Text = message,
                Margin = new Thickness(10, 0, 0, 0),
                VerticalAlignment = VerticalAlignment.Center
            };

            stackPanel.Children.Add(messageText);

            return new ContentPresenter
            {
                Content = stackPanel,
                Visibility = Visibility.Visible
            };
        }

        /// <summary>
        /// Ajoute le panel temporaire à l'interface utilisateur Revit.
        /// </summary>
        /// <param name="uiApp">Instance de l'application Revit UI.</param>
        private static void AttachTemporaryOptionsBarToUI(UIApplication uiApp)
        {
            var ribbonGrid = VisualUtils.FindVisualParent<Grid>(ComponentManager.Ribbon, null);

            if (ribbonGrid.RowDefinitions.Count == 0)
            {
                ribbonGrid.RowDefinitions.Add(new RowDefinition { Height = GridLength.Auto });
            }

            int newRowIndex = ribbonGrid.RowDefinitions.Count;
            ribbonGrid.RowDefinitions.Add(new RowDefinition { Height = GridLength.Auto });
            Grid.SetRow(_temporaryPanel, newRowIndex);
            ribbonGrid.Children.Add(_temporaryPanel);
        }

        /// <summary>
        /// Met à jour le texte du message temporaire.
        /// </summary>
        /// <param name="message">Nouveau texte du message.</param>
        private static void UpdateTemporaryOptionsBarText(string message)
        {
            // This relies on the layout built in CreateTemporaryOptionsBar, with the message
            // TextBlock as the first child. Any other content is left unchanged.
            if (_temporaryPanel?.Content is StackPanel stackPanel && stackPanel.Children[0] is TextBlock descriptionText)
            {
                descriptionText.Text = message;
            }
        }

        #endregion
    }
}
