/*
 * User control exposing IsCadreEntree as a bindable bool dependency property; its button flips the
 * value.
 */
using System.Windows;
using System.Windows.Controls;

namespace ALRERIA.Views.TourechafIsolee
{
    /// <summary>
    /// Logique d'interaction pour UC_Cadre.xaml
    /// </summary>
    public partial class UC_Cadre : UserControl
    {
        /// <summary>
        /// Registered without metadata, so the default is false and bindings are one-way unless
        /// declared TwoWay.
        /// </summary>
        public static readonly DependencyProperty IsCadreEntreeProperty =
        DependencyProperty.Register("IsCadreEntree", typeof(bool), typeof(UC_Cadre));
        public bool IsCadreEntree
        {
            get { return (bool)GetValue(IsCadreEntreeProperty); }
            set { SetValue(IsCadreEntreeProperty, value); }
        }

        public UC_Cadre()
        {
            InitializeComponent();

        }

        private void buttonCadre_Click(object sender, RoutedEventArgs e)
        {
            // Only a TwoWay binding carries this toggled value back to a bound source.
            IsCadreEntree = !IsCadreEntree;
        }
    }
}
