/*
 * User control with a bindable FourcheVerticale bool that its button toggles.
 */
using System.Windows;
using System.Windows.Controls;

namespace ALRERIA.Views.TourechafIsolee
{
    /// <summary>
    /// Logique d'interaction pour UC_Fourche.xaml
    /// </summary>
    public partial class UC_Fourche : UserControl
    {
        /// <summary>
        /// No metadata: defaults to false, bindings one-way unless declared TwoWay.
        /// </summary>
        public static readonly DependencyProperty FourcheVerticaleProperty = DependencyProperty.Register("FourcheVerticale", typeof(bool), typeof(UC_Fourche));

        public bool FourcheVerticale
        {
            get { return (bool)GetValue(FourcheVerticaleProperty); }
            set { SetValue(FourcheVerticaleProperty, value); }
        }

        public UC_Fourche()
        {
            InitializeComponent();
            // Lets the control's own XAML bind to FourcheVerticale. It also replaces any inherited
            // DataContext, so bindings set on this control without an explicit source resolve
            // against the control itself.
            DataContext = this;


        }

        private void buttonFourche_Click(object sender, RoutedEventArgs e)
        {
            FourcheVerticale = !FourcheVerticale;
        }
    }
}
