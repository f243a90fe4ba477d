using System.Windows.Controls;

namespace ALRERIA.Views.TourechafIsolee
{
    /// <summary>
    /// Legend of the foot jack screens: the general fork base level (textBlockHaut) and the base level (textBlockBas) of the screen view model the parent sets on them.
    /// </summary>
    public partial class UC_ReglageVerinLegende : UserControl
    {
        public UC_ReglageVerinLegende()
        {
            InitializeComponent();
        }
    }
}
