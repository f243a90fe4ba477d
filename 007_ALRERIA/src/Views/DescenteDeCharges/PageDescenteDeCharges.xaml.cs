/*
 * Code-behind for the load-descent page that forwards mouse and routed events to show and hide
 * methods on its view model, and turns a typed dot into a comma in text boxes.
 */
using ALRERIA.ViewModels.DescenteDeCharges;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Threading;

namespace ALRERIA.Views.DescenteDeCharges {
    public partial class PageDescenteDeCharges : Page {
        /// <summary>
        /// Typed reference kept so handlers can call view-model methods without casting
        /// DataContext.
        /// </summary>
        private PageDescenteDeChargesVueModel vm;

        public PageDescenteDeCharges(PageDescenteDeChargesVueModel vueModel) {
            vm = vueModel;
            InitializeComponent();
            DataContext = vueModel;
        }

        private void masqueElementList1_1(object sender, MouseEventArgs e) {
            vm.masqueElementList1_1();
        }

        private void masqueElementList1_2(object sender, MouseEventArgs e) {
            vm.masqueElementList1_2();
        }

        private void masqueElementList1_4(object sender, MouseEventArgs e) {
            vm.masqueElementList1_4();
        }

        private void afficherElementList1_1(object sender, RoutedEventArgs e) {
            vm.afficherList1_1();
        }

        private void afficherElementList1_2(object sender, RoutedEventArgs e) {
            vm.afficherList1_2();
        }

        private void afficherElementList1_4(object sender, RoutedEventArgs e) {
            vm.afficherList1_4();
        }

        /// <summary>
        /// The dot is swallowed and a comma inserted instead: with "12" and the caret at 2, typing
        /// "." gives "12,", caret 3; with "1x5" and "x" selected, the result is "1,5".
        /// </summary>
        private void TextBox_ReplaceDotWithComma(object sender, TextCompositionEventArgs e) {
            if (e.Text == ".") {
                e.Handled = true;
                if (sender is TextBox textBox) {
                    // Selection is captured now because the edit runs later, when the box's
                    // selection may have moved.
                    int selectionStart = textBox.SelectionStart;
                    int selectionLength = textBox.SelectionLength;
                    // Deferred at Input priority so the edit runs after the current text-input
                    // event finishes.
                    textBox.Dispatcher.BeginInvoke(new Action(() => {
                        textBox.Text = textBox.Text.Remove(selectionStart, selectionLength);
                        textBox.Text = textBox.Text.Insert(selectionStart, ",");
                        textBox.CaretIndex = selectionStart + 1;
                    }), DispatcherPriority.Input);
                }
            }
        }
    }
}
