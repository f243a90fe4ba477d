/*
 * An offset-setting control that acts as its own binding source. Its constructor sets DataContext
 * to itself, so bindings in its XAML that name no other source resolve against its own Altimetrie
 * and Decalage properties.
 */
using System.Windows;
using System.Windows.Controls;

namespace ALRERIA.Views.TourechafIsolee
{
    /// <summary>
    /// Logique d'interaction pour UC_ReglageVerinDecalage.xaml
    /// </summary>
    public partial class UC_ReglageVerinDecalage : UserControl
    {
        #region constructeur
        public UC_ReglageVerinDecalage()
        {
            InitializeComponent();

            // If a parent assigns another DataContext after construction, that replaces this one,
            // and those bindings then resolve against the new object.
            this.DataContext = this;
        }
        #endregion

        #region Dependency Properties

        /// <summary>
        /// Registered without metadata, so the default value is 0.0 and no change callback runs.
        /// </summary>
        public static readonly DependencyProperty AltimetrieProperty = DependencyProperty.Register(
            nameof(Altimetrie),
            typeof(double),
            typeof(UC_ReglageVerinDecalage)
        );

        public double Altimetrie
        {
            get { return (double)GetValue(AltimetrieProperty); }
            set { SetValue(AltimetrieProperty, value); }
        }

        public static readonly DependencyProperty DecalageProperty = DependencyProperty.Register(
        nameof(Decalage),
        typeof(double),
        typeof(UC_ReglageVerinDecalage)
        );

        public double Decalage
        {
            get { return (double)GetValue(DecalageProperty); }
            set { SetValue(DecalageProperty, value); }
        }

        #endregion
    }
}
