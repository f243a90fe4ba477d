using System.Windows;
using System.Windows.Controls;

namespace ALRERIA.Views.TourechafIsolee
{
    /// <summary>
    /// Logique d'interaction pour UC_ReglageVerinAltimetrie.xaml
    /// </summary>
    public partial class UC_ReglageVerinAltimetrie : UserControl
    {
        #region constructeur
        /// <summary>
        /// Height entry control for one jack. It exposes Altimetrie and Decalage as dependency
        /// properties so a parent can bind them.
        /// </summary>
        public UC_ReglageVerinAltimetrie()
        {
            InitializeComponent();

            // Pointing DataContext at itself lets the XAML bind to its own properties. A parent
            // that sets this control's DataContext replaces this.
            this.DataContext = this;
        }
        #endregion

        #region Dependency Properties

        /// <summary>
        /// The registered name is Altimetrie. Bindings must use the name Altimetrie,
        /// and the CLR wrapper must keep the same name.
        /// </summary>
        public static readonly DependencyProperty AltimetrieProperty = DependencyProperty.Register(
            nameof(Altimetrie),
            typeof(double),
            typeof(UC_ReglageVerinAltimetrie)
        );

        public double Altimetrie
        {
            get { return (double)GetValue(AltimetrieProperty); }
            set { SetValue(AltimetrieProperty, value); }
        }

        /// <summary>
        /// Registered under the name Decalage. No default value is given, so it starts at 0.0.
        /// </summary>
        public static readonly DependencyProperty DecalageProperty = DependencyProperty.Register(
        nameof(Decalage),
        typeof(double),
        typeof(UC_ReglageVerinAltimetrie)
        );

        public double Decalage
        {
            get { return (double)GetValue(DecalageProperty); }
            set { SetValue(DecalageProperty, value); }
        }

        #endregion
    }
}
