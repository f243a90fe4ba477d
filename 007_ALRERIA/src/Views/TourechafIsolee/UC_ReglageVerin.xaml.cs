/*
 * User control exposing Altitude and Reglage as double dependency properties for binding from
 * outside, with its own XAML bound to the control itself.
 */
using System.Windows;
using System.Windows.Controls;

namespace ALRERIA.Views.TourechafIsolee
{
    /// <summary>
    /// Logique d'interaction pour UC_ReglageVerin.xaml
    /// </summary>
    public partial class UC_ReglageVerin : UserControl
    {
        /// <summary>
        /// Registered without metadata, so both properties default to 0.0 and bind one-way unless
        /// TwoWay is declared.
        /// </summary>
        public  static readonly DependencyProperty AltitudeProperty = DependencyProperty.Register("Altitude", typeof(double), typeof(UC_ReglageVerin));

        public static readonly DependencyProperty ReglageProperty = DependencyProperty.Register("Reglage", typeof(double), typeof(UC_ReglageVerin));

        public double Altitude
        {
            get { return (double)GetValue(AltitudeProperty); }
            set { SetValue(AltitudeProperty, value); }
        }
        public double Reglage
        {
            get { return (double)GetValue(ReglageProperty); }
            set { SetValue(ReglageProperty, value); }
        }
    

        public UC_ReglageVerin()
        {
            InitializeComponent();
            // Replaces any inherited DataContext, so bindings on this control's properties without
            // an explicit source resolve against the control.
            DataContext = this;


        }
    }
}
